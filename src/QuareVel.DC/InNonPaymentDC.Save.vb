Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared

Partial Public Class InNonPaymentDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IInNonPayment

    ''' <summary>
    ''' Copies each part of the declaration into this object's fields, then writes them all through
    ''' one transaction, so every part is committed together or none is. Each child writer is handed
    ''' the transaction rather than a connection string, so all of its writes join this one unit.
    ''' </summary>
    Public Sub Save(ByVal sInNonPayment As structInNonPayment) Implements IInNonPayment.Save
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        ' The fields are filled before any connection opens, so they hold the new declaration even
        ' if the save later fails and is rolled back.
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

        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim dbConnection As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim transaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim command As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    ' Open connection
                    dbConnection.Open()
                    'Start a local transaction
                    transaction = dbConnection.BeginTransaction()

                    '1. TradeNetMessage
                    Dim tn As ITradeNetMessage = New TradeNetMessageDC()
                    tn.Save(transaction, Me.TradeNetMessage)
                    tn = Nothing

                    '2. Header
                    Dim h As IHeader = New HeaderDC()
                    h.Save(transaction, Me.Header)
                    h = Nothing

                    '4. Header Remarks
                    Dim bhrIdx As Integer
                    Dim hr As IHeaderRemarks
                    For bhrIdx = 0 To HeaderRemarks.Length - 1
                        hr = New HeaderRemarksDC()
                        ' A remark is silently skipped, not rejected, when JobNumber, CRNumber or
                        ' UserID is Nothing or empty. Skipped rows still use up an index, so
                        ' default sequence numbers can have gaps.
                        If HeaderRemarks(bhrIdx).JobNumber Is Nothing Or HeaderRemarks(bhrIdx).CRNumber Is Nothing Or HeaderRemarks(bhrIdx).UserID Is Nothing Then
                            Continue For
                        End If
                        If HeaderRemarks(bhrIdx).JobNumber = "" Or HeaderRemarks(bhrIdx).CRNumber = "" Or HeaderRemarks(bhrIdx).UserID = "" Then
                            Continue For
                        End If
                        ' A zero SequenceNumber becomes the 1-based array position, so index 0
                        ' gets 1 and index 2 gets 3. If index 1 was skipped, the saved remarks are
                        ' numbered 1 and 3. Nonzero values are kept as given and are not checked
                        ' for duplicates.
                        If HeaderRemarks(bhrIdx).SequenceNumber = 0 Then HeaderRemarks(bhrIdx).SequenceNumber = bhrIdx + 1
                        hr.Save(transaction, HeaderRemarks(bhrIdx))
                        hr = Nothing
                    Next

                    '5. Cargo
                    Dim c As ICargo = New CargoDC
                    c.Save(transaction, Me.Cargo)
                    c = Nothing

                    '6. Cargo - Transport Equipments
                    Dim buIdx As Integer
                    Dim cte As ICargoTransportEquipment
                    ' Transport equipment, transports and parties are saved with no key check, so
                    ' every element is passed on. An empty array runs the loop zero times (For 0
                    ' To -1). An array that is Nothing throws NullReferenceException on Length,
                    ' which the general handler rolls back and rethrows.
                    For buIdx = 0 To Me.CargoTransportEquipments.Length - 1
                        cte = New CargoTransportEquipmentDC
                        cte.Save(transaction, Me.CargoTransportEquipments(buIdx))
                        cte = Nothing
                    Next

                    '7. Transports
                    Dim btIdx As Integer
                    Dim tr As ITransport
                    For btIdx = 0 To Me.Transports.Length - 1
                        tr = New TransportDC
                        tr.Save(transaction, Me.Transports(btIdx))
                        tr = Nothing
                    Next

                    '8. Parties
                    Dim bpIdx As Integer
                    Dim p As IParty
                    For bpIdx = 0 To Me.Parties.Length - 1
                        p = New PartyDC
                        p.Save(transaction, Me.Parties(bpIdx))
                        p = Nothing
                    Next

                    '9. Licences
                    Dim blIdx As Integer
                    Dim l As ILicence
                    For blIdx = 0 To Me.Licences.Length - 1
                        l = New LicenceDC
                        l.Save(transaction, Me.Licences(blIdx))
                        l = Nothing
                    Next

                    '10. SupportingDocumentReferences
                    Dim bsdrIdx As Integer
                    Dim sdr As ISupportingDocRef
                    For bsdrIdx = 0 To Me.SupportingDocumentReferences.Length - 1
                        sdr = New SupportingDocRefDC
                        sdr.Save(transaction, Me.SupportingDocumentReferences(bsdrIdx))
                        sdr = Nothing
                    Next

                    '11. Invoice()
                    Dim biIdx As Integer
                    Dim i As IInvoice
                    For biIdx = 0 To Me.Invoices.Length - 1
                        i = New InvoiceDC
                        i.Save(transaction, Me.Invoices(biIdx))
                        i = Nothing
                    Next

                    '12. Items()
                    Dim bitIdx As Integer
                    Dim it As IItem
                    For bitIdx = 0 To Me.Items.Length - 1
                        it = New ItemDC
                        it.Save(transaction, Me.Items(bitIdx))
                        it = Nothing
                    Next

                    '13Summary
                    Dim s As ISummary = New SummaryDC
                    s.Save(transaction, Me.Summary)
                    s = Nothing

                    ' The commit happens only after the summary. Anything that should be part of
                    ' the declaration has to be saved before this line.
                    transaction.Commit()
                    transaction = Nothing
                    command = Nothing
                    dbConnection.Close()

                Catch exp As MySql.Data.MySqlClient.MySqlException
                    ' The no-prompt log is written only when the current Windows user is an
                    ' administrator. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
                    Call TradEConnectDC.ErrorDatabase.LogException(exp)
                    ' The rollback is guarded because the failure may come from Open or
                    ' BeginTransaction, before a transaction exists. Order matters: roll back
                    ' first, then close, then rethrow.
                    If transaction IsNot Nothing Then transaction.Rollback()
                    transaction = Nothing
                    dbConnection.Close()
                    Throw exp
                Catch exp As Exception
                    If transaction IsNot Nothing Then transaction.Rollback()
                    transaction = Nothing
                    dbConnection.Close()
                    Throw exp
                End Try
            ' This branch and the SQLite branch also save the customs procedure codes. They apply
            ' the Job, CR and UserID skip rule to licences, supporting documents, invoices and
            ' items as well as to remarks.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim dbConnection As New SqlConnection(strConn)
                Dim transaction As SqlTransaction = Nothing
                Dim command As New SqlCommand

                Try
                    ' Open connection
                    dbConnection.Open()
                    'Start a local transaction
                    transaction = dbConnection.BeginTransaction()

                    '1. TradeNetMessage
                    Dim tn As ITradeNetMessage = New TradeNetMessageDC()
                    tn.Save(transaction, Me.TradeNetMessage)
                    tn = Nothing

                    '2. Header
                    Dim h As IHeader = New HeaderDC()
                    h.Save(transaction, Me.Header)
                    h = Nothing

                    '4. Header Remarks
                    Dim bhrIdx As Integer
                    Dim hr As IHeaderRemarks
                    For bhrIdx = 0 To HeaderRemarks.Length - 1
                        hr = New HeaderRemarksDC()
                        ' All three keys must be non-Nothing and must have a nonzero length before
                        ' the row is saved. Len of Nothing is 0, so the inner test alone would
                        ' also reject Nothing.
                        If Not (HeaderRemarks(bhrIdx).JobNumber Is Nothing) And Not (HeaderRemarks(bhrIdx).CRNumber Is Nothing) And Not (HeaderRemarks(bhrIdx).UserID Is Nothing) Then
                            If Len(HeaderRemarks(bhrIdx).JobNumber) <> 0 And Len(HeaderRemarks(bhrIdx).CRNumber) <> 0 And Len(HeaderRemarks(bhrIdx).UserID) <> 0 Then
                                If HeaderRemarks(bhrIdx).SequenceNumber = 0 Then
                                    HeaderRemarks(bhrIdx).SequenceNumber = bhrIdx + 1
                                End If
                                hr.Save(transaction, HeaderRemarks(bhrIdx))
                                hr = Nothing
                            End If
                        End If
                    Next

                    '3. HeaderCustomsProcedureCodes
                    Dim bHPCIdx As Integer
                    Dim HPC As IHeaderCustomsProcedureCode
                    For bHPCIdx = 0 To HeaderCustomsProcedureCode.Length - 1
                        If Not (HeaderCustomsProcedureCode(bHPCIdx).JobNumber Is Nothing) And Not (HeaderCustomsProcedureCode(bHPCIdx).CRNumber Is Nothing) And Not (HeaderCustomsProcedureCode(bHPCIdx).UserID Is Nothing) Then
                            If Len(HeaderCustomsProcedureCode(bHPCIdx).JobNumber) <> 0 And Len(HeaderCustomsProcedureCode(bHPCIdx).CRNumber) <> 0 And Len(HeaderCustomsProcedureCode(bHPCIdx).UserID) <> 0 Then
                                HPC = New HeaderCustomsProcedureCodeDC()
                                If HeaderCustomsProcedureCode(bHPCIdx).SequenceNumber = 0 Then
                                    ' Same default as the remarks: a zero sequence becomes index +
                                    ' 1, and skipped rows leave gaps.
                                    HeaderCustomsProcedureCode(bHPCIdx).SequenceNumber = bHPCIdx + 1
                                End If
                                HPC.Save(transaction, HeaderCustomsProcedureCode(bHPCIdx))
                                HPC = Nothing
                            End If
                        End If
                    Next

                    '5. Cargo
                    Dim c As ICargo = New CargoDC
                    c.Save(transaction, Me.Cargo)
                    c = Nothing

                    '6. Cargo - Transport Equipments
                    Dim buIdx As Integer
                    Dim cte As ICargoTransportEquipment
                    For buIdx = 0 To Me.CargoTransportEquipments.Length - 1
                        cte = New CargoTransportEquipmentDC
                        cte.Save(transaction, Me.CargoTransportEquipments(buIdx))
                        cte = Nothing
                    Next

                    '7. Transports
                    Dim btIdx As Integer
                    Dim tr As ITransport
                    For btIdx = 0 To Me.Transports.Length - 1
                        tr = New TransportDC
                        tr.Save(transaction, Me.Transports(btIdx))
                        tr = Nothing
                    Next

                    '8. Parties
                    Dim bpIdx As Integer
                    Dim p As IParty
                    For bpIdx = 0 To Me.Parties.Length - 1
                        p = New PartyDC
                        p.Save(transaction, Me.Parties(bpIdx))
                        p = Nothing
                    Next

                    '9. Licences
                    Dim blIdx As Integer
                    Dim l As ILicence
                    For blIdx = 0 To Me.Licences.Length - 1
                        l = New LicenceDC
                        ' The check reads Licences(blIdx) but saves Me.Licences(blIdx). Both refer
                        ' to the same field and element.
                        If Not (Licences(blIdx).JobNumber Is Nothing) And Not (Licences(blIdx).CRNumber Is Nothing) And Not (Licences(blIdx).UserID Is Nothing) Then
                            If Len(Licences(blIdx).JobNumber) <> 0 And Len(Licences(blIdx).CRNumber) <> 0 And Len(Licences(blIdx).UserID) <> 0 Then
                                If Licences(blIdx).SequenceNumber = 0 Then
                                    Licences(blIdx).SequenceNumber = blIdx + 1
                                End If
                                l.Save(transaction, Me.Licences(blIdx))
                                l = Nothing
                            End If
                        End If
                    Next

                    '10. SupportingDocumentReferences
                    Dim bsdrIdx As Integer
                    Dim sdr As ISupportingDocRef
                    For bsdrIdx = 0 To Me.SupportingDocumentReferences.Length - 1
                        sdr = New SupportingDocRefDC
                        If Not (Me.SupportingDocumentReferences(bsdrIdx).JobNumber Is Nothing) And Not (Me.SupportingDocumentReferences(bsdrIdx).CRNumber Is Nothing) And Not (Me.SupportingDocumentReferences(bsdrIdx).UserID Is Nothing) Then
                            If Len(Me.SupportingDocumentReferences(bsdrIdx).JobNumber) <> 0 And Len(Me.SupportingDocumentReferences(bsdrIdx).CRNumber) <> 0 And Len(Me.SupportingDocumentReferences(bsdrIdx).UserID) <> 0 Then
                                If Me.SupportingDocumentReferences(bsdrIdx).SequenceNumber = 0 Then
                                    Me.SupportingDocumentReferences(bsdrIdx).SequenceNumber = bsdrIdx + 1
                                End If
                                sdr.Save(transaction, Me.SupportingDocumentReferences(bsdrIdx))
                                sdr = Nothing
                            End If
                        End If
                    Next

                    '11. Invoice()
                    Dim biIdx As Integer
                    Dim i As IInvoice
                    For biIdx = 0 To Me.Invoices.Length - 1
                        i = New InvoiceDC
                        ' Invoices and items are now filtered by the same three-key rule. A row
                        ' missing any key is left out of the declaration without an error.
                        If Not (Me.Invoices(biIdx).JobNumber Is Nothing) And Not (Me.Invoices(biIdx).CRNumber Is Nothing) And Not (Me.Invoices(biIdx).UserID Is Nothing) Then
                            If Len(Me.Invoices(biIdx).JobNumber) <> 0 And Len(Me.Invoices(biIdx).CRNumber) <> 0 And Len(Me.Invoices(biIdx).UserID) <> 0 Then
                                If Me.Invoices(biIdx).SequenceNumber = 0 Then
                                    Me.Invoices(biIdx).SequenceNumber = biIdx + 1
                                End If
                                i.Save(transaction, Me.Invoices(biIdx))
                                i = Nothing
                            End If
                        End If
                    Next

                    '12. Items()
                    Dim bitIdx As Integer
                    Dim it As IItem
                    For bitIdx = 0 To Me.Items.Length - 1
                        it = New ItemDC
                        If Not (Me.Items(bitIdx).JobNumber Is Nothing) And Not (Me.Items(bitIdx).CRNumber Is Nothing) And Not (Me.Items(bitIdx).UserID Is Nothing) Then
                            If Len(Me.Items(bitIdx).JobNumber) <> 0 And Len(Me.Items(bitIdx).CRNumber) <> 0 And Len(Me.Items(bitIdx).UserID) <> 0 Then
                                If Me.Items(bitIdx).SequenceNumber = 0 Then
                                    Me.Items(bitIdx).SequenceNumber = bitIdx + 1
                                End If
                                it.Save(transaction, Me.Items(bitIdx))
                                it = Nothing
                            End If
                        End If
                    Next

                    '13. Summary
                    Dim s As ISummary = New SummaryDC
                    s.Save(transaction, Me.Summary)
                    s = Nothing

                    transaction.Commit()
                    transaction = Nothing
                    command = Nothing
                    dbConnection.Close()

                Catch exp As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up to get a message. A blank result
                    ' falls back to the general text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The dialog is modal and is shown before the rollback, so the transaction
                        ' stays open until the user closes it.
                        MessageBox.Show("In Non Payment - Database SQL General Error.  Error has been logged.", "Save In Non Payment")
                    Else
                        MessageBox.Show("In Non Payment - " & mstrErrorMessage, "Save In Non Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
                    Call TradEConnectDC.ErrorDatabase.LogException(exp)
                    If transaction IsNot Nothing Then transaction.Rollback()
                    transaction = Nothing
                    dbConnection.Close()
                    ' The exception is rethrown after logging, so the caller still sees the
                    ' failure after the dialog.
                    Throw exp
                Catch exp As Exception
                    If transaction IsNot Nothing Then transaction.Rollback()
                    transaction = Nothing
                    dbConnection.Close()
                    Throw exp
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim dbConnection As New SQLite.SQLiteConnection(strConn)
                Dim transaction As SQLite.SQLiteTransaction = Nothing
                Dim command As New SQLite.SQLiteCommand

                Try
                    ' Open connection
                    dbConnection.Open()
                    'Start a local transaction
                    transaction = dbConnection.BeginTransaction()

                    '1. TradeNetMessage
                    Dim tn As ITradeNetMessage = New TradeNetMessageDC()
                    tn.Save(transaction, Me.TradeNetMessage)
                    tn = Nothing

                    '2. Header
                    Dim h As IHeader = New HeaderDC()
                    h.Save(transaction, Me.Header)
                    h = Nothing

                    '4. Header Remarks
                    Dim bhrIdx As Integer
                    Dim hr As IHeaderRemarks
                    For bhrIdx = 0 To HeaderRemarks.Length - 1
                        hr = New HeaderRemarksDC()
                        If Not (HeaderRemarks(bhrIdx).JobNumber Is Nothing) And Not (HeaderRemarks(bhrIdx).CRNumber Is Nothing) And Not (HeaderRemarks(bhrIdx).UserID Is Nothing) Then
                            If Len(HeaderRemarks(bhrIdx).JobNumber) <> 0 And Len(HeaderRemarks(bhrIdx).CRNumber) <> 0 And Len(HeaderRemarks(bhrIdx).UserID) <> 0 Then
                                If HeaderRemarks(bhrIdx).SequenceNumber = 0 Then
                                    HeaderRemarks(bhrIdx).SequenceNumber = bhrIdx + 1
                                End If
                                hr.Save(transaction, HeaderRemarks(bhrIdx))
                                hr = Nothing
                            End If
                        End If
                    Next

                    '3. HeaderCustomsProcedureCodes
                    Dim bHPCIdx As Integer
                    Dim HPC As IHeaderCustomsProcedureCode
                    ' Here the writer is created before the key check, so one is built even for
                    ' rows that are skipped. Nothing is saved for those rows.
                    For bHPCIdx = 0 To HeaderCustomsProcedureCode.Length - 1
                        HPC = New HeaderCustomsProcedureCodeDC()
                        If Not (HeaderCustomsProcedureCode(bHPCIdx).JobNumber Is Nothing) And Not (HeaderCustomsProcedureCode(bHPCIdx).CRNumber Is Nothing) And Not (HeaderCustomsProcedureCode(bHPCIdx).UserID Is Nothing) Then
                            If Len(HeaderCustomsProcedureCode(bHPCIdx).JobNumber) <> 0 And Len(HeaderCustomsProcedureCode(bHPCIdx).CRNumber) <> 0 And Len(HeaderCustomsProcedureCode(bHPCIdx).UserID) <> 0 Then
                                If HeaderCustomsProcedureCode(bHPCIdx).SequenceNumber = 0 Then
                                    HeaderCustomsProcedureCode(bHPCIdx).SequenceNumber = bHPCIdx + 1
                                End If
                                HPC.Save(transaction, HeaderCustomsProcedureCode(bHPCIdx))
                                HPC = Nothing
                            End If
                        End If
                    Next

                    '5. Cargo
                    Dim c As ICargo = New CargoDC
                    c.Save(transaction, Me.Cargo)
                    c = Nothing

                    '6. Cargo - Transport Equipments
                    Dim buIdx As Integer
                    Dim cte As ICargoTransportEquipment
                    For buIdx = 0 To Me.CargoTransportEquipments.Length - 1
                        cte = New CargoTransportEquipmentDC
                        cte.Save(transaction, Me.CargoTransportEquipments(buIdx))
                        cte = Nothing
                    Next

                    '7. Transports
                    Dim btIdx As Integer
                    Dim tr As ITransport
                    For btIdx = 0 To Me.Transports.Length - 1
                        tr = New TransportDC
                        tr.Save(transaction, Me.Transports(btIdx))
                        tr = Nothing
                    Next

                    '8. Parties
                    Dim bpIdx As Integer
                    Dim p As IParty
                    For bpIdx = 0 To Me.Parties.Length - 1
                        p = New PartyDC
                        p.Save(transaction, Me.Parties(bpIdx))
                        p = Nothing
                    Next

                    '9. Licences
                    Dim blIdx As Integer
                    Dim l As ILicence
                    For blIdx = 0 To Me.Licences.Length - 1
                        l = New LicenceDC
                        If Not (Licences(blIdx).JobNumber Is Nothing) And Not (Licences(blIdx).CRNumber Is Nothing) And Not (Licences(blIdx).UserID Is Nothing) Then
                            If Len(Licences(blIdx).JobNumber) <> 0 And Len(Licences(blIdx).CRNumber) <> 0 And Len(Licences(blIdx).UserID) <> 0 Then
                                If Licences(blIdx).SequenceNumber = 0 Then
                                    Licences(blIdx).SequenceNumber = blIdx + 1
                                End If
                                l.Save(transaction, Me.Licences(blIdx))
                                l = Nothing
                            End If
                        End If
                    Next

                    '10. SupportingDocumentReferences
                    Dim bsdrIdx As Integer
                    Dim sdr As ISupportingDocRef
                    For bsdrIdx = 0 To Me.SupportingDocumentReferences.Length - 1
                        sdr = New SupportingDocRefDC
                        If Not (Me.SupportingDocumentReferences(bsdrIdx).JobNumber Is Nothing) And Not (Me.SupportingDocumentReferences(bsdrIdx).CRNumber Is Nothing) And Not (Me.SupportingDocumentReferences(bsdrIdx).UserID Is Nothing) Then
                            If Len(Me.SupportingDocumentReferences(bsdrIdx).JobNumber) <> 0 And Len(Me.SupportingDocumentReferences(bsdrIdx).CRNumber) <> 0 And Len(Me.SupportingDocumentReferences(bsdrIdx).UserID) <> 0 Then
                                If Me.SupportingDocumentReferences(bsdrIdx).SequenceNumber = 0 Then
                                    Me.SupportingDocumentReferences(bsdrIdx).SequenceNumber = bsdrIdx + 1
                                End If
                                sdr.Save(transaction, Me.SupportingDocumentReferences(bsdrIdx))
                                sdr = Nothing
                            End If
                        End If
                    Next

                    '11. Invoice()
                    Dim biIdx As Integer
                    Dim i As IInvoice
                    For biIdx = 0 To Me.Invoices.Length - 1
                        i = New InvoiceDC
                        ' Same skip rule written as early Continue statements. Comparing to "" is
                        ' also True for Nothing in Visual Basic, so the first test only makes the
                        ' intent explicit.
                        If Me.Invoices(biIdx).JobNumber Is Nothing Or Me.Invoices(biIdx).CRNumber Is Nothing Or Me.Invoices(biIdx).UserID Is Nothing Then
                            Continue For
                        End If
                        If Me.Invoices(biIdx).JobNumber = "" Or Me.Invoices(biIdx).CRNumber = "" Or Me.Invoices(biIdx).UserID = "" Then
                            Continue For
                        End If
                        ' A zero sequence becomes index + 1. For example, the third invoice (index
                        ' 2) is saved with SequenceNumber 3.
                        If Me.Invoices(biIdx).SequenceNumber = 0 Then Me.Invoices(biIdx).SequenceNumber = biIdx + 1
                        i.Save(transaction, Me.Invoices(biIdx))
                        i = Nothing
                    Next

                    '12. Items()
                    Dim bitIdx As Integer
                    Dim it As IItem
                    For bitIdx = 0 To Me.Items.Length - 1
                        it = New ItemDC
                        If Not (Me.Items(bitIdx).JobNumber Is Nothing) And Not (Me.Items(bitIdx).CRNumber Is Nothing) And Not (Me.Items(bitIdx).UserID Is Nothing) Then
                            If Len(Me.Items(bitIdx).JobNumber) <> 0 And Len(Me.Items(bitIdx).CRNumber) <> 0 And Len(Me.Items(bitIdx).UserID) <> 0 Then
                                If Me.Items(bitIdx).SequenceNumber = 0 Then
                                    Me.Items(bitIdx).SequenceNumber = bitIdx + 1
                                End If
                                it.Save(transaction, Me.Items(bitIdx))
                                it = Nothing
                            End If
                        End If
                    Next

                    '13. Summary
                    Dim s As ISummary = New SummaryDC
                    s.Save(transaction, Me.Summary)
                    s = Nothing

                    transaction.Commit()
                    transaction = Nothing
                    command = Nothing
                    dbConnection.Close()

                Catch exp As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup table.
                    MessageBox.Show("In Non Payment - " & exp.Message, "Save In Non Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
                    Call TradEConnectDC.ErrorDatabase.LogException(exp)
                    If transaction IsNot Nothing Then transaction.Rollback()
                    transaction = Nothing
                    dbConnection.Close()
                    ' The provider exception is rethrown after rollback and close. The general
                    ' handler below catches only failures that are not SQLite exceptions.
                    Throw exp
                Catch exp As Exception
                    If transaction IsNot Nothing Then transaction.Rollback()
                    transaction = Nothing
                    dbConnection.Close()

                    Throw exp
                End Try
            ' An unrecognised database type saves nothing and throws, so the caller (whose handler
            ' shows the message) does not report the declaration as saved.
            Case Else
                Throw New InvalidOperationException("Please check configuration.")
        End Select
    End Sub
End Class
