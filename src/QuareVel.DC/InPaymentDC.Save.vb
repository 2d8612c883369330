Imports System.Windows.Forms

Partial Public Class InPaymentDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IInPayment

#Region " IInPayment Methods "

    ''' <summary>
    ''' Copies every part of the declaration onto this object and then saves them all in one
    ''' transaction, using the database type read at the start. Only "MySQL", "SQLEXPRESS" and
    ''' "SQLite" are handled. Each child record gets a new data class instance, which writes through
    ''' the shared transaction. A failure in any part rolls back every part and is rethrown to the
    ''' caller.
    ''' </summary>
    Public Sub Save(sInPayment As [Shared].Structures.structInPayment) Implements [Shared].Interfaces.IInPayment.Save
        ' This value chooses the branch below. Any value other than the three handled names
        ' reaches Case Else, where nothing is saved.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        With Me
            ' The loops below read these properties, not sInPayment, so they must all be set
            ' before the Select.
            .TradeNetMessage = sInPayment.TradeNetMessage
            .Header = sInPayment.Header
            .HeaderRemarks = sInPayment.HeaderRemarks
            .HeaderCustomsProcedureCode = sInPayment.HeaderCustomsProcedureCode
            .Cargo = sInPayment.Cargo
            .CargoTransportEquipments = sInPayment.CargoTransportEquipments
            .Transports = sInPayment.Transports
            .Parties = sInPayment.Parties
            .Licences = sInPayment.Licences
            .SupportingDocumentReferences = sInPayment.SupportingDocumentReferences
            .Invoices = sInPayment.Invoices
            .Items = sInPayment.Items
            .Summary = sInPayment.Summary
        End With

        ' The three branches differ. SQLEXPRESS and SQLite save customs procedure codes and skip
        ' keyless records, and MySQL does neither. Keep each branch's behaviour in mind when
        ' changing another.
        Select Case strDBType
            Case "MySQL"
                Dim MyConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim MyTransaction As MySql.Data.MySqlClient.MySqlTransaction
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyOleDbCommand As MySql.Data.MySqlClient.MySqlCommand

                MyConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                MyTransaction = Nothing
                MyOleDbCommand = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    MyConnection.Open()
                    ' Every Save below receives this transaction. Nothing written here is kept
                    ' unless the Commit further down is reached.
                    MyTransaction = MyConnection.BeginTransaction
                    Dim lngCount As Int32

                    With Me
                        '* TradeNetMessage
                        Dim oTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                        oTradeNetMessage.Save(MyTransaction, .TradeNetMessage)
                        oTradeNetMessage = Nothing

                        '* Header
                        Dim oHeader As [Shared].Interfaces.IHeader = New HeaderDC
                        oHeader.Save(MyTransaction, .Header)
                        oHeader = Nothing

                        '* Header Remarks - consists of remarks and obligations
                        Dim oItem As [Shared].Interfaces.IItem
                        Dim oHeaderRemarks As [Shared].Interfaces.IHeaderRemarks
                        ' Loops run from 0 to Length - 1, so an empty array saves nothing. An
                        ' array left as Nothing throws on .Length, and the general handler rolls
                        ' the whole save back.
                        For lngCount = 0 To .HeaderRemarks.Length - 1
                            oHeaderRemarks = New HeaderRemarksDC
                            oHeaderRemarks.Save(MyTransaction, .HeaderRemarks(lngCount))
                            oItem = Nothing
                        Next

                        '* Cargo
                        Dim oCargo As [Shared].Interfaces.ICargo = New CargoDC
                        oCargo.Save(MyTransaction, .Cargo)
                        oCargo = Nothing

                        '* Cargo Transport Equipment
                        Dim oCargoTransportEquipment As [Shared].Interfaces.ICargoTransportEquipment
                        For lngCount = 0 To .CargoTransportEquipments.Length - 1
                            oCargoTransportEquipment = New CargoTransportEquipmentDC
                            oCargoTransportEquipment.Save(MyTransaction, .CargoTransportEquipments(lngCount))
                            oCargoTransportEquipment = Nothing
                        Next

                        '* Transports
                        Dim oTransport As [Shared].Interfaces.ITransport
                        For lngCount = 0 To .Transports.Length - 1
                            oTransport = New TransportDC
                            oTransport.Save(MyTransaction, .Transports(lngCount))
                            oTransport = Nothing
                        Next

                        '* Parties
                        Dim oParty As [Shared].Interfaces.IParty
                        For lngCount = 0 To .Parties.Length - 1
                            oParty = New PartyDC
                            oParty.Save(MyTransaction, .Parties(lngCount))
                            oParty = Nothing
                        Next

                        '* Licences
                        Dim oLicence As [Shared].Interfaces.ILicence
                        For lngCount = 0 To .Licences.Length - 1
                            oLicence = New LicenceDC
                            oLicence.Save(MyTransaction, .Licences(lngCount))
                            oLicence = Nothing
                        Next

                        '* Supporting Documents References
                        Dim oSupportingDocRef As [Shared].Interfaces.ISupportingDocRef
                        For lngCount = 0 To .SupportingDocumentReferences.Length - 1
                            oSupportingDocRef = New SupportingDocRefDC
                            oSupportingDocRef.Save(MyTransaction, .SupportingDocumentReferences(lngCount))
                            oSupportingDocRef = Nothing
                        Next

                        '* Invoice
                        Dim oInvoice As [Shared].Interfaces.IInvoice
                        For lngCount = 0 To .Invoices.Length - 1
                            oInvoice = New InvoiceDC
                            oInvoice.Save(MyTransaction, .Invoices(lngCount))
                            oInvoice = Nothing
                        Next

                        '* Item
                        For lngCount = 0 To .Items.Length - 1
                            oItem = New ItemDC
                            oItem.Save(MyTransaction, .Items(lngCount))
                            oItem = Nothing
                        Next

                        '* Summary
                        Dim oSummary As [Shared].Interfaces.ISummary = New SummaryDC
                        oSummary.Save(MyTransaction, .Summary)
                        oSummary = Nothing
                    End With
                    ' Commit happens only after the summary is saved, so a partial declaration is
                    ' never committed.
                    MyTransaction.Commit()
                    MyTransaction = Nothing
                    MyOleDbCommand = Nothing

                    MyConnection.Close()
                Catch myException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(myException)

                    ' The transaction is rolled back after the error has been logged, and the
                    ' exception is then rethrown so the caller still sees the failure.
                    If MyTransaction IsNot Nothing Then MyTransaction.Rollback()
                    MyTransaction = Nothing
                    MyConnection.Close()

                    Throw myException
                Catch myException As Exception
                    ' Any other failure is rolled back and rethrown with no message box and no
                    ' logging.
                    If MyTransaction IsNot Nothing Then MyTransaction.Rollback()
                    MyTransaction = Nothing
                    MyConnection.Close()

                    Throw myException
                Finally
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim MyConnection As System.Data.SqlClient.SqlConnection
                Dim MyTransaction As System.Data.SqlClient.SqlTransaction
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyOleDbCommand As SqlClient.SqlCommand

                MyConnection = New SqlClient.SqlConnection(strConnString)
                MyTransaction = Nothing
                MyOleDbCommand = New SqlClient.SqlCommand
                Try
                    MyConnection.Open()
                    ' From here on, any exception from a child Save ends up in one of the handlers
                    ' below, which roll back the whole declaration.
                    MyTransaction = MyConnection.BeginTransaction
                    Dim lngCount As Int32

                    With Me
                        '*TradeNetMessage
                        Dim oTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New DC.TradeNetMessageDC
                        oTradeNetMessage.Save(MyTransaction, .TradeNetMessage)
                        oTradeNetMessage = Nothing

                        '* Header
                        Dim oHeader As [Shared].Interfaces.IHeader = New HeaderDC
                        oHeader.Save(MyTransaction, .Header)
                        oHeader = Nothing

                        '* Header Remarks - consists of remarks and obligations
                        Dim oHeaderRemarks As [Shared].Interfaces.IHeaderRemarks
                        For lngCount = 0 To .HeaderRemarks.Length - 1
                            oHeaderRemarks = New HeaderRemarksDC
                            ' A remark is saved only when JobNumber, CRNumber and UserID are all
                            ' present and non-empty. A remark missing any of them is skipped with
                            ' no error, and the rest of the declaration is still saved.
                            If Not .HeaderRemarks(lngCount).JobNumber Is Nothing And Not .HeaderRemarks(lngCount).CRNumber Is Nothing And Not .HeaderRemarks(lngCount).UserID Is Nothing Then
                                If Not Len(.HeaderRemarks(lngCount).JobNumber) = 0 And Not Len(.HeaderRemarks(lngCount).CRNumber) = 0 And Not Len(.HeaderRemarks(lngCount).UserID) = 0 Then
                                    ' A zero SequenceNumber is replaced by the 1-based array
                                    ' position, so index 2 becomes 3. Skipped entries still use up
                                    ' their position, so the numbers can have gaps. A nonzero
                                    ' number is kept as given and can repeat an assigned one. For
                                    ' example, entry 0 set to 2 and entry 1 left at 0 both end up
                                    ' as 2.
                                    If .HeaderRemarks(lngCount).SequenceNumber = 0 Then .HeaderRemarks(lngCount).SequenceNumber = lngCount + 1
                                    oHeaderRemarks.Save(MyTransaction, .HeaderRemarks(lngCount))
                                    oHeaderRemarks = Nothing
                                End If
                            End If
                        Next

                        '* Customs Procedure Code  - consists of customs CPC and extended CPC
                        Dim oHeaderCustomsProcedureCode As [Shared].Interfaces.IHeaderCustomsProcedureCode
                        ' Customs procedure codes follow the same rule as remarks. They need all
                        ' three keys, and a zero sequence is set to position + 1.
                        For lngCount = 0 To .HeaderCustomsProcedureCode.Length - 1
                            oHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                            If Not .HeaderCustomsProcedureCode(lngCount).JobNumber Is Nothing And Not .HeaderCustomsProcedureCode(lngCount).CRNumber Is Nothing And Not .HeaderCustomsProcedureCode(lngCount).UserID Is Nothing Then
                                If Not Len(.HeaderCustomsProcedureCode(lngCount).JobNumber) = 0 And Not Len(.HeaderCustomsProcedureCode(lngCount).CRNumber) = 0 And Not Len(.HeaderCustomsProcedureCode(lngCount).UserID) = 0 Then
                                    ' The number is written back into the array element before
                                    ' Save, so Save receives the numbered record.
                                    If .HeaderCustomsProcedureCode(lngCount).SequenceNumber = 0 Then .HeaderCustomsProcedureCode(lngCount).SequenceNumber = lngCount + 1
                                    oHeaderCustomsProcedureCode.Save(MyTransaction, .HeaderCustomsProcedureCode(lngCount))
                                    oHeaderCustomsProcedureCode = Nothing
                                End If
                            End If
                        Next

                        '* Cargo
                        Dim oCargo As [Shared].Interfaces.ICargo = New CargoDC
                        oCargo.Save(MyTransaction, .Cargo)
                        oCargo = Nothing

                        '* Cargo Transport Equipment
                        Dim oCargoTransportEquipment As [Shared].Interfaces.ICargoTransportEquipment
                        ' Cargo transport equipment, transports and parties have no key check
                        ' here. Every element is saved as given.
                        For lngCount = 0 To .CargoTransportEquipments.Length - 1
                            oCargoTransportEquipment = New CargoTransportEquipmentDC
                            oCargoTransportEquipment.Save(MyTransaction, .CargoTransportEquipments(lngCount))
                            oCargoTransportEquipment = Nothing
                        Next

                        '* Transports
                        Dim oTransport As [Shared].Interfaces.ITransport
                        For lngCount = 0 To .Transports.Length - 1
                            oTransport = New TransportDC
                            oTransport.Save(MyTransaction, .Transports(lngCount))
                            oTransport = Nothing
                        Next

                        '* Parties
                        Dim oParty As [Shared].Interfaces.IParty
                        For lngCount = 0 To .Parties.Length - 1
                            oParty = New PartyDC
                            oParty.Save(MyTransaction, .Parties(lngCount))
                            oParty = Nothing
                        Next

                        '* Licences
                        Dim oLicence As [Shared].Interfaces.ILicence
                        For lngCount = 0 To .Licences.Length - 1
                            oLicence = New LicenceDC
                            ' Licences, supporting document references, invoices and items use the
                            ' same filtering and numbering as remarks. Each array is numbered by
                            ' its own index, starting again at 1.
                            If Not .Licences(lngCount).JobNumber Is Nothing And Not .Licences(lngCount).CRNumber Is Nothing And Not .Licences(lngCount).UserID Is Nothing Then
                                If Not Len(.Licences(lngCount).JobNumber) = 0 And Not Len(.Licences(lngCount).CRNumber) = 0 And Not Len(.Licences(lngCount).UserID) = 0 Then
                                    If .Licences(lngCount).SequenceNumber = 0 Then .Licences(lngCount).SequenceNumber = lngCount + 1
                                    oLicence.Save(MyTransaction, .Licences(lngCount))
                                    oLicence = Nothing
                                End If
                            End If
                        Next

                        '* Supporting Documents References
                        Dim oSupportingDocRef As [Shared].Interfaces.ISupportingDocRef
                        For lngCount = 0 To .SupportingDocumentReferences.Length - 1
                            oSupportingDocRef = New SupportingDocRefDC
                            If Not .SupportingDocumentReferences(lngCount).JobNumber Is Nothing And Not .SupportingDocumentReferences(lngCount).CRNumber Is Nothing And Not .SupportingDocumentReferences(lngCount).UserID Is Nothing Then
                                If Not Len(.SupportingDocumentReferences(lngCount).JobNumber) = 0 And Not Len(.SupportingDocumentReferences(lngCount).CRNumber) = 0 And Not Len(.SupportingDocumentReferences(lngCount).UserID) = 0 Then
                                    If .SupportingDocumentReferences(lngCount).SequenceNumber = 0 Then .SupportingDocumentReferences(lngCount).SequenceNumber = lngCount + 1
                                    oSupportingDocRef.Save(MyTransaction, .SupportingDocumentReferences(lngCount))
                                    oSupportingDocRef = Nothing
                                End If
                            End If
                        Next

                        '* Invoice
                        Dim oInvoice As [Shared].Interfaces.IInvoice
                        For lngCount = 0 To .Invoices.Length - 1
                            oInvoice = New InvoiceDC
                            If Not .Invoices(lngCount).JobNumber Is Nothing And Not .Invoices(lngCount).CRNumber Is Nothing And Not .Invoices(lngCount).UserID Is Nothing Then
                                If Not Len(.Invoices(lngCount).JobNumber) = 0 And Not Len(.Invoices(lngCount).CRNumber) = 0 And Not Len(.Invoices(lngCount).UserID) = 0 Then
                                    If .Invoices(lngCount).SequenceNumber = 0 Then .Invoices(lngCount).SequenceNumber = lngCount + 1
                                    oInvoice.Save(MyTransaction, .Invoices(lngCount))
                                    oInvoice = Nothing
                                End If
                            End If
                        Next

                        '* Item
                        Dim oItem As [Shared].Interfaces.IItem
                        For lngCount = 0 To .Items.Length - 1
                            oItem = New ItemDC
                            If Not .Items(lngCount).JobNumber Is Nothing And Not .Items(lngCount).CRNumber Is Nothing And Not .Items(lngCount).UserID Is Nothing Then
                                If Not Len(.Items(lngCount).JobNumber) = 0 And Not Len(.Items(lngCount).CRNumber) = 0 And Not Len(.Items(lngCount).UserID) = 0 Then
                                    If .Items(lngCount).SequenceNumber = 0 Then .Items(lngCount).SequenceNumber = lngCount + 1
                                    oItem.Save(MyTransaction, .Items(lngCount))
                                    oItem = Nothing
                                End If
                            End If
                        Next

                        '* Summary
                        Dim oSummary As [Shared].Interfaces.ISummary = New SummaryDC
                        oSummary.Save(MyTransaction, .Summary)
                        oSummary = Nothing
                    End With
                    ' Commit comes before Close. Closing a connection with an open transaction
                    ' would discard everything written above.
                    MyTransaction.Commit() : MyTransaction = Nothing : MyOleDbCommand = Nothing

                    MyConnection.Close()
                Catch myException As SqlClient.SqlException
                    ' The error text is looked up by the SQL Server error number. A blank result
                    ' means no message is defined for that number, and the generic text is shown
                    ' instead.
                    mstrErrorMessage = "" : mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The message box appears before the rethrow. The user sees a dialog here,
                        ' and the caller still receives the exception.
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Save In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Save In Payment")
                    End If
                    ' The local exception log is written only for users in the Administrator role.
                    ' The database error log below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                    ' Rollback follows the logging, so the logged details describe the failed
                    ' attempt before it is undone.
                    If MyTransaction IsNot Nothing Then MyTransaction.Rollback() : MyTransaction = Nothing
                    MyConnection.Close()

                    Throw myException
                Catch myException As Exception
                    ' Failures that are not SqlException, such as a Nothing array, are rolled back
                    ' and rethrown silently, with no dialog and no log.
                    If MyTransaction IsNot Nothing Then MyTransaction.Rollback() : MyTransaction = Nothing
                    MyConnection.Close()

                    Throw myException
                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"
                Dim MyConnection As SQLite.SQLiteConnection
                Dim MyTransaction As SQLite.SQLiteTransaction
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyOleDbCommand As SQLite.SQLiteCommand

                MyConnection = New SQLite.SQLiteConnection(strConnString)
                MyTransaction = Nothing
                MyOleDbCommand = New SQLite.SQLiteCommand
                Try
                    MyConnection.Open()
                    ' SQLite shares the SQLEXPRESS logic. Only the provider types and the error
                    ' handling differ.
                    MyTransaction = MyConnection.BeginTransaction
                    Dim lngCount As Int32

                    With Me
                        '*TradeNetMessage
                        Dim oTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New DC.TradeNetMessageDC
                        oTradeNetMessage.Save(MyTransaction, .TradeNetMessage)
                        oTradeNetMessage = Nothing

                        '* Header
                        Dim oHeader As [Shared].Interfaces.IHeader = New HeaderDC
                        oHeader.Save(MyTransaction, .Header)
                        oHeader = Nothing

                        '* Header Remarks - consists of remarks and obligations
                        Dim oItem As [Shared].Interfaces.IItem
                        Dim oHeaderRemarks As [Shared].Interfaces.IHeaderRemarks
                        For lngCount = 0 To .HeaderRemarks.Length - 1
                            oHeaderRemarks = New HeaderRemarksDC
                            ' The same three-key check and sequence numbering apply on this path
                            ' for remarks, procedure codes, licences, document references,
                            ' invoices and items.
                            If Not .HeaderRemarks(lngCount).JobNumber Is Nothing And Not .HeaderRemarks(lngCount).CRNumber Is Nothing And Not .HeaderRemarks(lngCount).UserID Is Nothing Then
                                If Not Len(.HeaderRemarks(lngCount).JobNumber) = 0 And Not Len(.HeaderRemarks(lngCount).CRNumber) = 0 And Not Len(.HeaderRemarks(lngCount).UserID) = 0 Then
                                    If .HeaderRemarks(lngCount).SequenceNumber = 0 Then .HeaderRemarks(lngCount).SequenceNumber = lngCount + 1
                                    oHeaderRemarks.Save(MyTransaction, .HeaderRemarks(lngCount))
                                    oItem = Nothing
                                End If
                            End If
                        Next

                        '* Customs Procedure Code  - consists of customs CPC and extended CPC
                        Dim oHeaderCustomsProcedureCode As [Shared].Interfaces.IHeaderCustomsProcedureCode
                        For lngCount = 0 To .HeaderCustomsProcedureCode.Length - 1
                            oHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                            If Not .HeaderCustomsProcedureCode(lngCount).JobNumber Is Nothing And Not .HeaderCustomsProcedureCode(lngCount).CRNumber Is Nothing And Not .HeaderCustomsProcedureCode(lngCount).UserID Is Nothing Then
                                If Not Len(.HeaderCustomsProcedureCode(lngCount).JobNumber) = 0 And Not Len(.HeaderCustomsProcedureCode(lngCount).CRNumber) = 0 And Not Len(.HeaderCustomsProcedureCode(lngCount).UserID) = 0 Then
                                    If .HeaderCustomsProcedureCode(lngCount).SequenceNumber = 0 Then .HeaderCustomsProcedureCode(lngCount).SequenceNumber = lngCount + 1
                                    oHeaderCustomsProcedureCode.Save(MyTransaction, .HeaderCustomsProcedureCode(lngCount))
                                    oHeaderCustomsProcedureCode = Nothing
                                End If
                            End If
                        Next

                        '* Cargo
                        Dim oCargo As [Shared].Interfaces.ICargo = New CargoDC
                        oCargo.Save(MyTransaction, .Cargo)
                        oCargo = Nothing

                        '* Cargo Transport Equipment
                        Dim oCargoTransportEquipment As [Shared].Interfaces.ICargoTransportEquipment
                        For lngCount = 0 To .CargoTransportEquipments.Length - 1
                            oCargoTransportEquipment = New CargoTransportEquipmentDC
                            oCargoTransportEquipment.Save(MyTransaction, .CargoTransportEquipments(lngCount))
                            oCargoTransportEquipment = Nothing
                        Next

                        '* Transports
                        Dim oTransport As [Shared].Interfaces.ITransport
                        For lngCount = 0 To .Transports.Length - 1
                            oTransport = New TransportDC
                            oTransport.Save(MyTransaction, .Transports(lngCount))
                            oTransport = Nothing
                        Next

                        '* Parties
                        Dim oParty As [Shared].Interfaces.IParty
                        For lngCount = 0 To .Parties.Length - 1
                            oParty = New PartyDC
                            oParty.Save(MyTransaction, .Parties(lngCount))
                            oParty = Nothing
                        Next

                        '* Licences
                        Dim oLicence As [Shared].Interfaces.ILicence
                        For lngCount = 0 To .Licences.Length - 1
                            oLicence = New LicenceDC
                            If Not .Licences(lngCount).JobNumber Is Nothing And Not .Licences(lngCount).CRNumber Is Nothing And Not .Licences(lngCount).UserID Is Nothing Then
                                If Not Len(.Licences(lngCount).JobNumber) = 0 And Not Len(.Licences(lngCount).CRNumber) = 0 And Not Len(.Licences(lngCount).UserID) = 0 Then
                                    If .Licences(lngCount).SequenceNumber = 0 Then .Licences(lngCount).SequenceNumber = lngCount + 1
                                    oLicence.Save(MyTransaction, .Licences(lngCount))
                                    oLicence = Nothing
                                End If
                            End If
                        Next

                        '* Supporting Documents References
                        Dim oSupportingDocRef As [Shared].Interfaces.ISupportingDocRef
                        For lngCount = 0 To .SupportingDocumentReferences.Length - 1
                            oSupportingDocRef = New SupportingDocRefDC
                            If Not .SupportingDocumentReferences(lngCount).JobNumber Is Nothing And Not .SupportingDocumentReferences(lngCount).CRNumber Is Nothing And Not .SupportingDocumentReferences(lngCount).UserID Is Nothing Then
                                If Not Len(.SupportingDocumentReferences(lngCount).JobNumber) = 0 And Not Len(.SupportingDocumentReferences(lngCount).CRNumber) = 0 And Not Len(.SupportingDocumentReferences(lngCount).UserID) = 0 Then
                                    If .SupportingDocumentReferences(lngCount).SequenceNumber = 0 Then .SupportingDocumentReferences(lngCount).SequenceNumber = lngCount + 1
                                    oSupportingDocRef.Save(MyTransaction, .SupportingDocumentReferences(lngCount))
                                    oSupportingDocRef = Nothing
                                End If
                            End If
                        Next

                        '* Invoice
                        Dim oInvoice As [Shared].Interfaces.IInvoice
                        For lngCount = 0 To .Invoices.Length - 1
                            oInvoice = New InvoiceDC
                            If Not .Invoices(lngCount).JobNumber Is Nothing And Not .Invoices(lngCount).CRNumber Is Nothing And Not .Invoices(lngCount).UserID Is Nothing Then
                                If Not Len(.Invoices(lngCount).JobNumber) = 0 And Not Len(.Invoices(lngCount).CRNumber) = 0 And Not Len(.Invoices(lngCount).UserID) = 0 Then
                                    If .Invoices(lngCount).SequenceNumber = 0 Then .Invoices(lngCount).SequenceNumber = lngCount + 1
                                    oInvoice.Save(MyTransaction, .Invoices(lngCount))
                                    oInvoice = Nothing
                                End If
                            End If
                        Next

                        '* Item
                        For lngCount = 0 To .Items.Length - 1
                            oItem = New ItemDC
                            If Not .Items(lngCount).JobNumber Is Nothing And Not .Items(lngCount).CRNumber Is Nothing And Not .Items(lngCount).UserID Is Nothing Then
                                If Not Len(.Items(lngCount).JobNumber) = 0 And Not Len(.Items(lngCount).CRNumber) = 0 And Not Len(.Items(lngCount).UserID) = 0 Then
                                    If .Items(lngCount).SequenceNumber = 0 Then .Items(lngCount).SequenceNumber = lngCount + 1
                                    oItem.Save(MyTransaction, .Items(lngCount))
                                    oItem = Nothing
                                End If
                            End If
                        Next

                        '* Summary
                        Dim oSummary As [Shared].Interfaces.ISummary = New SummaryDC
                        oSummary.Save(MyTransaction, .Summary)
                        oSummary = Nothing
                    End With
                    MyTransaction.Commit() : MyTransaction = Nothing : MyOleDbCommand = Nothing

                    MyConnection.Close()
                Catch myException As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, because there is no
                    ' lookup by error number as in the SQLEXPRESS branch.
                    MessageBox.Show("In Payment - " & myException.Message, "Save In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                    ' Rollback, close and rethrow happen in that order, the same as on the other
                    ' paths.
                    If MyTransaction IsNot Nothing Then MyTransaction.Rollback() : MyTransaction = Nothing
                    MyConnection.Close()

                    Throw myException
                Catch myException As Exception
                    ' Exceptions that are not SQLite exceptions are rolled back and rethrown with
                    ' no dialog or logging.
                    If MyTransaction IsNot Nothing Then MyTransaction.Rollback() : MyTransaction = Nothing
                    MyConnection.Close()

                    Throw myException
                Finally
                    MyConnection.Close()
                End Try

            Case Else
                ' An unrecognised database type only shows this message. No connection is opened,
                ' nothing is saved, and the method returns normally, so the caller gets no
                ' exception.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region


End Class
