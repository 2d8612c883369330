Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports TradeConnectDC

Partial Public Class InNonPaymentDC
    Inherits MarshalByRefObject
    Implements Interfaces.IInNonPayment

    ''' <summary>
    ''' Replaces every stored part of one job's declaration with the parts in sInNonPayment. The
    ''' three ByRef strings are used only as delete keys and are never reassigned here.
    ''' </summary>
    Sub Update(ByVal sInNonPayment As Structures.structInNonPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements Interfaces.IInNonPayment.Update
        Dim vstrDBType As String
        ' The stored type selects the branch. Only the values "MySQL", "SQLEXPRESS" and "SQLite"
        ' lead to a save.
        vstrDBType = CalnoRixRegReader.getDatabaseType

        ' The deletes and saves below read these members rather than the parameter. They must be
        ' assigned before any branch runs.
        Me.TradeNetMessage = sInNonPayment.TradeNetMessage
        Me.Header = sInNonPayment.Header
        Me.HeaderRemarks = sInNonPayment.HeaderRemarks
        Me.HeaderCustomsProcedureCode = sInNonPayment.HeaderCustomsProcedureCode
        Me.Cargo = sInNonPayment.Cargo
        Me.CargoTransportEquipments = sInNonPayment.CargoTransportEquipments
        Me.Transports = sInNonPayment.Transports
        Me.Parties = sInNonPayment.Parties
        Me.Licences = sInNonPayment.Licences
        Me.SupportingDocumentReferences = sInNonPayment.SupportingDocumentReferences
        Me.Invoices = sInNonPayment.Invoices
        Me.Items = sInNonPayment.Items
        Me.Summary = sInNonPayment.Summary


        ' All three branches run the same delete-then-save sequence, so a part added to one must
        ' be added to the others. The MySQL branch differs. It neither deletes nor writes
        ' procedure codes, and it saves remarks, licences, supporting documents, invoices and
        ' items without the key check or sequence numbering the other two apply.
        Select Case vstrDBType
            Case "MySQL"
                Dim Connection As MySqlConnection
                Dim vstrConString As String
                Dim Transaction As MySqlTransaction
                Dim vIntCount As Integer
                Dim Command As New MySqlCommand

                Dim vobjTradeNetMessage As Interfaces.ITradeNetMessage
                Dim vobjHeader As Interfaces.IHeader
                Dim vobjHeaderRemarks As Interfaces.IHeaderRemarks
                Dim vobjCargo As Interfaces.ICargo
                Dim vobjCargoTransportEquipment As Interfaces.ICargoTransportEquipment
                Dim vobjTransport As Interfaces.ITransport
                Dim vobjParty As Interfaces.IParty
                Dim vobjLicence As Interfaces.ILicence
                Dim vobjSupportingDocRef As Interfaces.ISupportingDocRef
                Dim vobjInvoice As Interfaces.IInvoice
                Dim vobjItem As Interfaces.IItem
                Dim vobjSummary As Interfaces.ISummary

                ' A new connection is built and opened on every call. Its connection string is
                ' read again each time.
                vstrConString = CalnoRixRegReader.getConnString(vstrDBType, "")
                Connection = New MySqlConnection(vstrConString)
                Transaction = Nothing

                Try
                    Connection.Open()

                    ' Every delete and save receives this transaction. Removing the old records
                    ' and writing the new ones therefore commit together or not at all.
                    Transaction = Connection.BeginTransaction
                    'delete all records

                    vobjTradeNetMessage = New TradeNetMessageDC
                    ' The deletes use only the three parameters as keys, while each Save below
                    ' takes its keys from the record itself. If a record carries a different job
                    ' number, CR number or user ID, the rows under the parameter keys are still
                    ' removed and the new rows are written under the record's own keys.
                    vobjTradeNetMessage.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjTradeNetMessage = Nothing

                    vobjHeader = New HeaderDC
                    vobjHeader.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeader = Nothing

                    vobjHeaderRemarks = New HeaderRemarksDC
                    vobjHeaderRemarks.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeaderRemarks = Nothing

                    vobjCargo = New CargoDC
                    vobjCargo.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjCargo = Nothing

                    vobjCargoTransportEquipment = New CargoTransportEquipmentDC
                    vobjCargoTransportEquipment.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjCargoTransportEquipment = Nothing

                    vobjTransport = New TransportDC
                    vobjTransport.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjTransport = Nothing

                    vobjParty = New PartyDC
                    vobjParty.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjParty = Nothing

                    vobjLicence = New LicenceDC
                    vobjLicence.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjLicence = Nothing

                    vobjSupportingDocRef = New SupportingDocRefDC
                    vobjSupportingDocRef.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjSupportingDocRef = Nothing

                    vobjInvoice = New InvoiceDC
                    vobjInvoice.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjInvoice = Nothing

                    vobjItem = New ItemDC
                    vobjItem.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjItem = Nothing

                    vobjSummary = New SummaryDC
                    vobjSummary.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjSummary = Nothing

                    'insert the record
                    vobjTradeNetMessage = New TradeNetMessageDC
                    ' The message, header, cargo and summary are each saved exactly once, with no
                    ' key check, even when every collection writes nothing.
                    vobjTradeNetMessage.Save(Transaction, TradeNetMessage)
                    vobjTradeNetMessage = Nothing

                    vobjHeader = New HeaderDC
                    vobjHeader.Save(Transaction, Header)
                    vobjHeader = Nothing

                    ' Every remark is written as given. Nothing in this branch fills in a sequence
                    ' number or skips rows with missing keys. Each collection must be non-null,
                    ' because reading Length on Nothing throws. An empty collection (Length 0)
                    ' writes nothing.
                    For vIntCount = 0 To Me.HeaderRemarks.Length - 1
                        vobjHeaderRemarks = New HeaderRemarksDC
                        vobjHeaderRemarks.Save(Transaction, HeaderRemarks(vIntCount))
                        vobjHeaderRemarks = Nothing
                    Next

                    vobjCargo = New CargoDC
                    vobjCargo.Save(Transaction, Cargo)
                    vobjCargo = Nothing

                    For vIntCount = 0 To Me.CargoTransportEquipments.Length - 1
                        vobjCargoTransportEquipment = New CargoTransportEquipmentDC
                        vobjCargoTransportEquipment.Save(Transaction, CargoTransportEquipments(vIntCount))
                        vobjCargoTransportEquipment = Nothing
                    Next

                    For vIntCount = 0 To Me.Transports.Length - 1
                        vobjTransport = New TransportDC
                        vobjTransport.Save(Transaction, Transports(vIntCount))
                        vobjTransport = Nothing
                    Next

                    For vIntCount = 0 To Me.Parties.Length - 1
                        vobjParty = New PartyDC
                        vobjParty.Save(Transaction, Parties(vIntCount))
                        vobjParty = Nothing
                    Next

                    For vIntCount = 0 To Me.Licences.Length - 1
                        vobjLicence = New LicenceDC
                        vobjLicence.Save(Transaction, Licences(vIntCount))
                        vobjLicence = Nothing
                    Next

                    For vIntCount = 0 To Me.SupportingDocumentReferences.Length - 1
                        vobjSupportingDocRef = New SupportingDocRefDC
                        vobjSupportingDocRef.Save(Transaction, SupportingDocumentReferences(vIntCount))
                        vobjSupportingDocRef = Nothing
                    Next

                    For vIntCount = 0 To Me.Invoices.Length - 1
                        vobjInvoice = New InvoiceDC
                        vobjInvoice.Save(Transaction, Invoices(vIntCount))
                        vobjInvoice = Nothing
                    Next

                    For vIntCount = 0 To Me.Items.Length - 1
                        vobjItem = New ItemDC
                        vobjItem.Save(Transaction, Items(vIntCount))
                        vobjItem = Nothing
                    Next

                    vobjSummary = New SummaryDC
                    vobjSummary.Save(Transaction, Summary)
                    vobjSummary = Nothing

                    ' Commit happens only after the summary is saved. Until then nothing done
                    ' above is permanent.
                    Transaction.Commit()
                    Transaction = Nothing
                    Command = Nothing

                    ' The connection is closed here only on success. Each catch closes it itself
                    ' before rethrowing.
                    Connection.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException
                    ' The local event log entry is made only when the current Windows user is an
                    ' administrator. The ErrorDatabase log below is written for every MySQL error.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradeConnectDC.ErrorDatabase.LogException(ex)

                    ' Rolling back undoes the deletes as well, so after a database failure the
                    ' job's previously stored records remain as they were.
                    If Transaction IsNot Nothing Then Transaction.Rollback()
                    Transaction = Nothing

                    Connection.Close()
                    ' The exception is rethrown after cleanup so the caller learns that nothing
                    ' was saved.
                    Throw ex
                Catch ex As Exception
                    ' Any other exception ends here, for example reading Length on a null
                    ' collection. The transaction is rolled back and the exception rethrown, with
                    ' no message shown and nothing logged.
                    If Transaction IsNot Nothing Then Transaction.Rollback()
                    Transaction = Nothing

                    Connection.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim Connection As SqlConnection
                Dim vstrConString As String
                Dim Transaction As SqlTransaction
                Dim vIntCount As Integer
                Dim Command As New SqlCommand

                Dim vobjTradeNetMessage As Interfaces.ITradeNetMessage
                Dim vobjHeader As Interfaces.IHeader
                Dim vobjHeaderRemarks As Interfaces.IHeaderRemarks
                Dim vobjHeaderCustomsProcedureCode As Interfaces.IHeaderCustomsProcedureCode
                Dim vobjCargo As Interfaces.ICargo
                Dim vobjCargoTransportEquipment As Interfaces.ICargoTransportEquipment
                Dim vobjTransport As Interfaces.ITransport
                Dim vobjParty As Interfaces.IParty
                Dim vobjLicence As Interfaces.ILicence
                Dim vobjSupportingDocRef As Interfaces.ISupportingDocRef
                Dim vobjInvoice As Interfaces.IInvoice
                Dim vobjItem As Interfaces.IItem
                Dim vobjSummary As Interfaces.ISummary

                vstrConString = CalnoRixRegReader.getConnString(vstrDBType, "")
                Connection = New SqlConnection(vstrConString)
                Transaction = Nothing

                Try
                    Connection.Open()
                    ' Opening happens before the transaction begins. An error while opening
                    ' reaches the catch blocks before any delete has run.
                    Transaction = Connection.BeginTransaction

                    vobjTradeNetMessage = New TradeNetMessageDC
                    vobjTradeNetMessage.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjTradeNetMessage = Nothing

                    vobjHeader = New HeaderDC
                    vobjHeader.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeader = Nothing

                    vobjHeaderRemarks = New HeaderRemarksDC
                    vobjHeaderRemarks.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeaderRemarks = Nothing

                    vobjHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    vobjHeaderCustomsProcedureCode.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeaderCustomsProcedureCode = Nothing

                    vobjCargo = New CargoDC
                    vobjCargo.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjCargo = Nothing

                    vobjCargoTransportEquipment = New CargoTransportEquipmentDC
                    vobjCargoTransportEquipment.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjCargoTransportEquipment = Nothing

                    vobjTransport = New TransportDC
                    vobjTransport.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjTransport = Nothing

                    vobjParty = New PartyDC
                    vobjParty.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjParty = Nothing

                    vobjLicence = New LicenceDC
                    vobjLicence.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjLicence = Nothing

                    vobjSupportingDocRef = New SupportingDocRefDC
                    vobjSupportingDocRef.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjSupportingDocRef = Nothing

                    vobjInvoice = New InvoiceDC
                    vobjInvoice.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjInvoice = Nothing

                    vobjItem = New ItemDC
                    vobjItem.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjItem = Nothing

                    vobjSummary = New SummaryDC
                    vobjSummary.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjSummary = Nothing

                    'insert the record

                    vobjTradeNetMessage = New TradeNetMessageDC
                    vobjTradeNetMessage.Save(Transaction, TradeNetMessage)
                    vobjTradeNetMessage = Nothing

                    vobjHeader = New HeaderDC
                    vobjHeader.Save(Transaction, Header)
                    vobjHeader = Nothing

                    For vIntCount = 0 To Me.HeaderRemarks.Length - 1
                        vobjHeaderRemarks = New HeaderRemarksDC
                        ' A remark missing its job number, CR number or user ID is not written.
                        ' The old remarks were already deleted above, so after commit that remark
                        ' is absent from the stored declaration.
                        If (HeaderRemarks(vIntCount).JobNumber Is Nothing) Or (HeaderRemarks(vIntCount).CRNumber Is Nothing) Or (HeaderRemarks(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            ' An empty string in any of the three keys also skips the element,
                            ' just as Nothing does.
                            If (HeaderRemarks(vIntCount).JobNumber = "") Or (HeaderRemarks(vIntCount).CRNumber = "") Or (HeaderRemarks(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If
                        ' A sequence number left at its default becomes the element's one-based
                        ' position, so element 0 gets 1 and element 2 gets 3. A skipped element
                        ' still uses up its position: if element 0 is skipped, element 1 is saved
                        ' with 2 and no row is numbered 1. A number that is already set is kept as
                        ' given.
                        If HeaderRemarks(vIntCount).SequenceNumber = Nothing Then
                            HeaderRemarks(vIntCount).SequenceNumber = vIntCount + 1
                        End If
                        vobjHeaderRemarks.Save(Transaction, HeaderRemarks(vIntCount))
                        vobjHeaderRemarks = Nothing
                    Next

                    ' Procedure codes follow the same rules as remarks. An element is skipped
                    ' unless all three keys are present and non-empty, and an unset sequence
                    ' number becomes the one-based position.
                    For vIntCount = 0 To Me.HeaderCustomsProcedureCode.Length - 1

                        vobjHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC

                        If (HeaderCustomsProcedureCode(vIntCount).JobNumber Is Nothing) Or (HeaderCustomsProcedureCode(vIntCount).CRNumber Is Nothing) Or (HeaderCustomsProcedureCode(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (HeaderCustomsProcedureCode(vIntCount).JobNumber = "") Or (HeaderCustomsProcedureCode(vIntCount).CRNumber = "") Or (HeaderCustomsProcedureCode(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If HeaderCustomsProcedureCode(vIntCount).SequenceNumber = Nothing Then
                            HeaderCustomsProcedureCode(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjHeaderCustomsProcedureCode.Save(Transaction, HeaderCustomsProcedureCode(vIntCount))
                        vobjHeaderCustomsProcedureCode = Nothing

                    Next

                    vobjCargo = New CargoDC
                    vobjCargo.Save(Transaction, Cargo)
                    vobjCargo = Nothing

                    ' Equipment, transports and parties are written unfiltered in every branch,
                    ' with no key check and no sequence numbering.
                    For vIntCount = 0 To Me.CargoTransportEquipments.Length - 1
                        vobjCargoTransportEquipment = New CargoTransportEquipmentDC
                        vobjCargoTransportEquipment.Save(Transaction, CargoTransportEquipments(vIntCount))
                        vobjCargoTransportEquipment = Nothing
                    Next

                    For vIntCount = 0 To Me.Transports.Length - 1
                        vobjTransport = New TransportDC
                        vobjTransport.Save(Transaction, Transports(vIntCount))
                        vobjTransport = Nothing
                    Next
                    For vIntCount = 0 To Me.Parties.Length - 1
                        vobjParty = New PartyDC
                        vobjParty.Save(Transaction, Parties(vIntCount))
                        vobjParty = Nothing
                    Next

                    For vIntCount = 0 To Me.Licences.Length - 1
                        vobjLicence = New LicenceDC

                        ' Licences, supporting documents, invoices and items below use the same
                        ' key check and position-based numbering as remarks.
                        If (Licences(vIntCount).JobNumber Is Nothing) Or (Licences(vIntCount).CRNumber Is Nothing) Or (Licences(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (Licences(vIntCount).JobNumber = "") Or (Licences(vIntCount).CRNumber = "") Or (Licences(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If Licences(vIntCount).SequenceNumber = Nothing Then
                            Licences(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjLicence.Save(Transaction, Licences(vIntCount))
                        vobjLicence = Nothing
                    Next

                    For vIntCount = 0 To Me.SupportingDocumentReferences.Length - 1
                        vobjSupportingDocRef = New SupportingDocRefDC

                        If (SupportingDocumentReferences(vIntCount).JobNumber Is Nothing) Or (SupportingDocumentReferences(vIntCount).CRNumber Is Nothing) Or (SupportingDocumentReferences(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (SupportingDocumentReferences(vIntCount).JobNumber = "") Or (SupportingDocumentReferences(vIntCount).CRNumber = "") Or (SupportingDocumentReferences(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If SupportingDocumentReferences(vIntCount).SequenceNumber = Nothing Then
                            SupportingDocumentReferences(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjSupportingDocRef.Save(Transaction, SupportingDocumentReferences(vIntCount))
                        vobjSupportingDocRef = Nothing
                    Next

                    For vIntCount = 0 To Me.Invoices.Length - 1
                        vobjInvoice = New InvoiceDC

                        If (Invoices(vIntCount).JobNumber Is Nothing) Or (Invoices(vIntCount).CRNumber Is Nothing) Or (Invoices(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (Invoices(vIntCount).JobNumber = "") Or (Invoices(vIntCount).CRNumber = "") Or (Invoices(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If Invoices(vIntCount).SequenceNumber = Nothing Then
                            Invoices(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjInvoice.Save(Transaction, Invoices(vIntCount))
                        vobjInvoice = Nothing
                    Next

                    For vIntCount = 0 To Me.Items.Length - 1
                        vobjItem = New ItemDC

                        If (Items(vIntCount).JobNumber Is Nothing) Or (Items(vIntCount).CRNumber Is Nothing) Or (Items(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (Items(vIntCount).JobNumber = "") Or (Items(vIntCount).CRNumber = "") Or (Items(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If Items(vIntCount).SequenceNumber = Nothing Then
                            Items(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjItem.Save(Transaction, Items(vIntCount))
                        vobjItem = Nothing
                    Next

                    vobjSummary = New SummaryDC
                    vobjSummary.Save(Transaction, Summary)
                    vobjSummary = Nothing

                    Transaction.Commit()
                    Transaction = Nothing
                    Command = Nothing
                    Connection.Close()

                Catch ex As SqlClient.SqlException          'Separate between general SQL error (system) and SQL integrity error (user).
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects a user-facing text. An empty result
                    ' means the number has no mapped text, and the generic message is shown
                    ' instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(vstrDBType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show blocks until the user dismisses it. The transaction
                        ' therefore stays open, and the rollback below waits until the dialog is
                        ' closed.
                        MessageBox.Show("In Non Payment - Database SQL General Error.  Error has been logged.", "Update In Non Payment")
                    Else
                        MessageBox.Show("In Non Payment - " + mstrErrorMessage, "Update In Non Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ' Every SQL Server error is logged here, whether or not a text was found for
                    ' its number.
                    TradeConnectDC.ErrorDatabase.LogException(ex)

                    ' As in the MySQL branch, this rollback also undoes the deletes, leaving the
                    ' previous records in place.
                    If Transaction IsNot Nothing Then Transaction.Rollback()
                    Transaction = Nothing

                    Connection.Close()
                    Throw ex

                Catch ex As Exception
                    If Transaction IsNot Nothing Then Transaction.Rollback()
                    Transaction = Nothing

                    Connection.Close()
                    Throw ex

                End Try

            Case "SQLite"
                Dim Connection As SQLite.SQLiteConnection
                Dim vstrConString As String
                Dim Transaction As SQLite.SQLiteTransaction = Nothing
                Dim vIntCount As Integer
                Dim Command As New SQLite.SQLiteCommand

                Dim vobjTradeNetMessage As Interfaces.ITradeNetMessage
                Dim vobjHeader As Interfaces.IHeader
                Dim vobjHeaderRemarks As Interfaces.IHeaderRemarks
                Dim vobjHeaderCustomsProcedureCode As Interfaces.IHeaderCustomsProcedureCode
                Dim vobjCargo As Interfaces.ICargo
                Dim vobjCargoTransportEquipment As Interfaces.ICargoTransportEquipment
                Dim vobjTransport As Interfaces.ITransport
                Dim vobjParty As Interfaces.IParty
                Dim vobjLicence As Interfaces.ILicence
                Dim vobjSupportingDocRef As Interfaces.ISupportingDocRef
                Dim vobjInvoice As Interfaces.IInvoice
                Dim vobjItem As Interfaces.IItem
                Dim vobjSummary As Interfaces.ISummary

                vstrConString = CalnoRixRegReader.getConnString(vstrDBType, "")
                Connection = New SQLite.SQLiteConnection(vstrConString)

                Try
                    Connection.Open()
                    Transaction = Connection.BeginTransaction

                    vobjTradeNetMessage = New TradeNetMessageDC
                    vobjTradeNetMessage.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjTradeNetMessage = Nothing

                    vobjHeader = New HeaderDC
                    vobjHeader.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeader = Nothing

                    vobjHeaderRemarks = New HeaderRemarksDC
                    vobjHeaderRemarks.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeaderRemarks = Nothing

                    vobjHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    vobjHeaderCustomsProcedureCode.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjHeaderCustomsProcedureCode = Nothing

                    vobjCargo = New CargoDC
                    vobjCargo.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjCargo = Nothing

                    vobjCargoTransportEquipment = New CargoTransportEquipmentDC
                    vobjCargoTransportEquipment.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjCargoTransportEquipment = Nothing

                    vobjTransport = New TransportDC
                    vobjTransport.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjTransport = Nothing

                    vobjParty = New PartyDC
                    vobjParty.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjParty = Nothing

                    vobjLicence = New LicenceDC
                    vobjLicence.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjLicence = Nothing

                    vobjSupportingDocRef = New SupportingDocRefDC
                    vobjSupportingDocRef.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjSupportingDocRef = Nothing

                    vobjInvoice = New InvoiceDC
                    vobjInvoice.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjInvoice = Nothing

                    vobjItem = New ItemDC
                    vobjItem.DeleteRecords(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjItem = Nothing

                    vobjSummary = New SummaryDC
                    vobjSummary.Delete(Transaction, strJobNumber, strCRNumber, strUserID)
                    vobjSummary = Nothing

                    'insert the record

                    vobjTradeNetMessage = New TradeNetMessageDC
                    vobjTradeNetMessage.Save(Transaction, TradeNetMessage)
                    vobjTradeNetMessage = Nothing

                    vobjHeader = New HeaderDC
                    vobjHeader.Save(Transaction, Header)
                    vobjHeader = Nothing

                    ' The skip and numbering rules match the SQL Server branch, and the two must
                    ' be kept identical.
                    For vIntCount = 0 To Me.HeaderRemarks.Length - 1
                        vobjHeaderRemarks = New HeaderRemarksDC
                        If (HeaderRemarks(vIntCount).JobNumber Is Nothing) Or (HeaderRemarks(vIntCount).CRNumber Is Nothing) Or (HeaderRemarks(vIntCount).UserID Is Nothing) Then
                            Continue For
                        Else
                            If (HeaderRemarks(vIntCount).JobNumber = "") Or (HeaderRemarks(vIntCount).CRNumber = "") Or (HeaderRemarks(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If
                        If HeaderRemarks(vIntCount).SequenceNumber = Nothing Then
                            HeaderRemarks(vIntCount).SequenceNumber = vIntCount + 1
                        End If
                        vobjHeaderRemarks.Save(Transaction, HeaderRemarks(vIntCount))
                        vobjHeaderRemarks = Nothing
                    Next

                    For vIntCount = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        vobjHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                        If (HeaderCustomsProcedureCode(vIntCount).JobNumber Is Nothing) Or (HeaderCustomsProcedureCode(vIntCount).CRNumber Is Nothing) Or (HeaderCustomsProcedureCode(vIntCount).UserID Is Nothing) Then
                            Continue For
                        Else
                            If (HeaderCustomsProcedureCode(vIntCount).JobNumber = "") Or (HeaderCustomsProcedureCode(vIntCount).CRNumber = "") Or (HeaderCustomsProcedureCode(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If
                        If HeaderCustomsProcedureCode(vIntCount).SequenceNumber = Nothing Then
                            HeaderCustomsProcedureCode(vIntCount).SequenceNumber = vIntCount + 1
                        End If
                        vobjHeaderCustomsProcedureCode.Save(Transaction, HeaderCustomsProcedureCode(vIntCount))
                        vobjHeaderCustomsProcedureCode = Nothing
                    Next


                    vobjCargo = New CargoDC
                    vobjCargo.Save(Transaction, Cargo)
                    vobjCargo = Nothing

                    For vIntCount = 0 To Me.CargoTransportEquipments.Length - 1
                        vobjCargoTransportEquipment = New CargoTransportEquipmentDC
                        vobjCargoTransportEquipment.Save(Transaction, CargoTransportEquipments(vIntCount))
                        vobjCargoTransportEquipment = Nothing
                    Next

                    For vIntCount = 0 To Me.Transports.Length - 1
                        vobjTransport = New TransportDC
                        vobjTransport.Save(Transaction, Transports(vIntCount))
                        vobjTransport = Nothing
                    Next

                    For vIntCount = 0 To Me.Parties.Length - 1
                        vobjParty = New PartyDC
                        vobjParty.Save(Transaction, Parties(vIntCount))
                        vobjParty = Nothing
                    Next

                    For vIntCount = 0 To Me.Licences.Length - 1
                        vobjLicence = New LicenceDC

                        If (Licences(vIntCount).JobNumber Is Nothing) Or (Licences(vIntCount).CRNumber Is Nothing) Or (Licences(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (Licences(vIntCount).JobNumber = "") Or (Licences(vIntCount).CRNumber = "") Or (Licences(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If Licences(vIntCount).SequenceNumber = Nothing Then
                            Licences(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjLicence.Save(Transaction, Licences(vIntCount))
                        vobjLicence = Nothing
                    Next

                    For vIntCount = 0 To Me.SupportingDocumentReferences.Length - 1
                        vobjSupportingDocRef = New SupportingDocRefDC

                        If (SupportingDocumentReferences(vIntCount).JobNumber Is Nothing) Or (SupportingDocumentReferences(vIntCount).CRNumber Is Nothing) Or (SupportingDocumentReferences(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (SupportingDocumentReferences(vIntCount).JobNumber = "") Or (SupportingDocumentReferences(vIntCount).CRNumber = "") Or (SupportingDocumentReferences(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If SupportingDocumentReferences(vIntCount).SequenceNumber = Nothing Then
                            SupportingDocumentReferences(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjSupportingDocRef.Save(Transaction, SupportingDocumentReferences(vIntCount))
                        vobjSupportingDocRef = Nothing
                    Next

                    For vIntCount = 0 To Me.Invoices.Length - 1
                        vobjInvoice = New InvoiceDC

                        If (Invoices(vIntCount).JobNumber Is Nothing) Or (Invoices(vIntCount).CRNumber Is Nothing) Or (Invoices(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (Invoices(vIntCount).JobNumber = "") Or (Invoices(vIntCount).CRNumber = "") Or (Invoices(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If Invoices(vIntCount).SequenceNumber = Nothing Then
                            Invoices(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjInvoice.Save(Transaction, Invoices(vIntCount))
                        vobjInvoice = Nothing
                    Next

                    For vIntCount = 0 To Me.Items.Length - 1
                        vobjItem = New ItemDC

                        If (Items(vIntCount).JobNumber Is Nothing) Or (Items(vIntCount).CRNumber Is Nothing) Or (Items(vIntCount).UserID Is Nothing) Then
                            Continue For

                        Else
                            If (Items(vIntCount).JobNumber = "") Or (Items(vIntCount).CRNumber = "") Or (Items(vIntCount).UserID = "") Then
                                Continue For
                            End If
                        End If

                        If Items(vIntCount).SequenceNumber = Nothing Then
                            Items(vIntCount).SequenceNumber = vIntCount + 1
                        End If

                        vobjItem.Save(Transaction, Items(vIntCount))
                        vobjItem = Nothing
                    Next

                    vobjSummary = New SummaryDC
                    vobjSummary.Save(Transaction, Summary)
                    vobjSummary = Nothing

                    Transaction.Commit()
                    Transaction = Nothing
                    Command = Nothing

                    Connection.Close()

                Catch ex As SQLite.SQLiteException
                    ' Unlike the SQL Server branch, this shows the provider's own message text
                    ' with no lookup by error number. It also blocks until dismissed while the
                    ' transaction is still open.
                    MessageBox.Show("In Non Payment - " + ex.Message, "Update In Non Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ' Every SQLite error is logged here. The local event log entry above is
                    ' written only for administrators.
                    TradeConnectDC.ErrorDatabase.LogException(ex)

                    If Transaction IsNot Nothing Then Transaction.Rollback()
                    Transaction = Nothing

                    Connection.Close()
                    Throw ex

                Catch ex As Exception
                    If Transaction IsNot Nothing Then Transaction.Rollback()
                    Transaction = Nothing

                    Connection.Close()
                    Throw ex

                End Try

            Case Else
                ' An unrecognised database type writes nothing and throws nothing. The method
                ' returns normally once the prompt is closed.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

End Class
