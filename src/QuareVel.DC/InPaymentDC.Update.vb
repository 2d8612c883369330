Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports TradEConnectDC

Imports System.Data.SqlClient

Imports System.Data.SQLite
Imports System.Windows.Forms


Partial Public Class InPaymentDC

    Inherits System.MarshalByRefObject

    Implements QuareVel.Shared.Interfaces.IInPayment

#Region "Methods"

    ''' <summary>
    ''' Replaces the stored declaration for one job. Every section is deleted using the key
    ''' passed in, then written again from sInPayment, all inside one transaction. The delete
    ''' key comes from the three parameters, but each saved record carries its own key fields.
    ''' If they differ, the rows under the parameter key are removed and the new rows go under
    ''' the record key.
    ''' </summary>
    Public Sub Update(ByVal sInPayment As structInPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IInPayment.Update

        ' The configured database type selects one of the three branches below. Each branch
        ' repeats the same delete and save sequence against its own provider.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Sections are copied to the instance members first. The branches below read only from
        ' Me, never from sInPayment directly.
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

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New MySqlConnection(strConn)
                Dim oTran As MySqlTransaction = Nothing
                Dim objCmd As New MySqlCommand
                Try
                    oConn.Open()
                    ' This one transaction is passed to every delete and save below. A failure
                    ' in any section therefore rolls back the deletes as well, and the stored
                    ' declaration is left as it was.
                    oTran = oConn.BeginTransaction()
                    Dim intCnt As Int32

                    Dim objTradeNetMessage As ITradeNetMessage


                    objTradeNetMessage = New TradeNetMessageDC
                    ' Every section is cleared before any section is written. This way the
                    ' saved set replaces, rather than adds to, what was stored for the job.
                    ' The same delete order and save order are repeated in each of the three
                    ' branches, so a change to the order must be made in all three.
                    objTradeNetMessage.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objHeader As IHeader


                    objHeader = New HeaderDC
                    objHeader.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing


                    Dim objHeaderRemarks As IHeaderRemarks

                    objHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim objCargo As ICargo


                    objCargo = New CargoDC
                    objCargo.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    Dim objCargoTransportEquipment As ICargoTransportEquipment


                    objCargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing


                    Dim objTransport As ITransport


                    objTransport = New TransportDC
                    objTransport.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty

                    objParty = New PartyDC
                    objParty.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objLicence As ILicence


                    objLicence = New LicenceDC
                    objLicence.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objLicence = Nothing


                    Dim objSupportingDocRef As ISupportingDocRef

                    objSupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRef.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing


                    Dim objInvoice As IInvoice


                    objInvoice = New InvoiceDC
                    objInvoice.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objInvoice = Nothing

                    Dim objItem As IItem


                    objItem = New ItemDC
                    objItem.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing


                    Dim objSummary As ISummary

                    objSummary = New SummaryDC
                    objSummary.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(oTran, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objHeader = New HeaderDC
                    objHeader.Save(oTran, Me.Header)
                    objHeader = Nothing

                    ' In this branch remark entries are saved as given, with no key check and
                    ' no sequence numbering. The other two branches both check keys and number
                    ' sequences.
                    For intCnt = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        objHeaderRemarks.Save(oTran, Me.HeaderRemarks(intCnt))
                        objHeaderRemarks = Nothing
                    Next

                    objCargo = New CargoDC
                    objCargo.Save(oTran, Me.Cargo)
                    objCargo = Nothing

                    ' Transport equipment, transports and parties are saved without any key
                    ' check or sequence numbering, in every branch.
                    For intCnt = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(oTran, Me.CargoTransportEquipments(intCnt))
                        objCargoTransportEquipment = Nothing
                    Next

                    For intCnt = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(oTran, Me.Transports(intCnt))
                        objTransport = Nothing
                    Next

                    For intCnt = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(oTran, Me.Parties(intCnt))
                        objParty = Nothing
                    Next

                    For intCnt = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        objLicence.Save(oTran, Me.Licences(intCnt))
                        objLicence = Nothing
                    Next

                    For intCnt = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        objSupportingDocRef.Save(oTran, Me.SupportingDocumentReferences(intCnt))
                        objSupportingDocRef = Nothing
                    Next

                    For intCnt = 0 To Me.Invoices.Length - 1
                        objInvoice = New InvoiceDC
                        objInvoice.Save(oTran, Me.Invoices(intCnt))
                        objInvoice = Nothing
                    Next

                    For intCnt = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        objItem.Save(oTran, Me.Items(intCnt))
                        objItem = Nothing
                    Next

                    ' The summary is written last, after every item has been saved.
                    objSummary = New SummaryDC
                    objSummary.Save(oTran, Me.Summary)
                    objSummary = Nothing


                    ' Commit is reached only after the summary is saved. Any exception before
                    ' this point goes to a Catch, which rolls back every delete and save.
                    oTran.Commit()
                    oTran = Nothing
                    objCmd = Nothing

                    oConn.Close()
                Catch myException As MySqlException
                    ' Only users in the Administrator role get the extra event log entry.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ' The error is logged before the rollback. This way a failure inside
                    ' Rollback or Close still leaves a record of the original error.
                    ErrorDatabase.LogException(myException)

                    If oTran IsNot Nothing Then oTran.Rollback()
                    oTran = Nothing
                    oConn.Close()
                    ' The exception is rethrown after the rollback, so the caller sees the
                    ' save fail rather than a silent no-op.
                    Throw myException
                Catch exp As System.Exception
                    If oTran IsNot Nothing Then oTran.Rollback()
                    oTran = Nothing
                    oConn.Close()
                    ' Errors of other types are rolled back and rethrown without a message or
                    ' log entry.
                    Throw exp
                Finally
                    oConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New SqlConnection(strConn)
                Dim oTran As SqlTransaction = Nothing
                Dim objCmd As New SqlCommand

                Try

                    oConn.Open()
                    oTran = oConn.BeginTransaction()

                    Dim intCnt As Int32

                    Dim objTradeNetMessage As ITradeNetMessage


                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objHeader As IHeader


                    objHeader = New HeaderDC
                    objHeader.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing


                    Dim objHeaderRemarks As IHeaderRemarks


                    objHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim objHeaderCustomsPrCode As IHeaderCustomsProcedureCode


                    ' This branch and the SQLite branch also clear and rewrite the customs
                    ' procedure codes copied in from sInPayment.
                    objHeaderCustomsPrCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsPrCode.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsPrCode = Nothing

                    Dim objCargo As ICargo

                    objCargo = New CargoDC
                    objCargo.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    Dim objCargoTransportEquipment As ICargoTransportEquipment
                    objCargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing


                    Dim objTransport As ITransport


                    objTransport = New TransportDC
                    objTransport.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty


                    objParty = New PartyDC
                    objParty.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objLicence As ILicence


                    objLicence = New LicenceDC
                    objLicence.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objLicence = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef


                    objSupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRef.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing

                    Dim objInvoice As IInvoice


                    objInvoice = New InvoiceDC
                    objInvoice.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objInvoice = Nothing

                    Dim objItem As IItem


                    objItem = New ItemDC
                    objItem.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary

                    objSummary = New SummaryDC
                    objSummary.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(oTran, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objHeader = New HeaderDC
                    objHeader.Save(oTran, Me.Header)
                    objHeader = Nothing

                    For intCnt = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' Entries missing any one of the three keys are skipped, not saved.
                        ' Their old rows were already deleted above, so such an entry
                        ' disappears from the stored declaration.
                        If Me.HeaderRemarks(intCnt).JobNumber Is Nothing Or Me.HeaderRemarks(intCnt).CRNumber Is Nothing Or Me.HeaderRemarks(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        ' In Visual Basic a string equal to Nothing also compares equal to "",
                        ' so this test alone would also catch the Nothing case above. Both
                        ' checks are kept so either form of a missing key is skipped.
                        If (Me.HeaderRemarks(intCnt).JobNumber = "" Or Me.HeaderRemarks(intCnt).CRNumber = "" Or Me.HeaderRemarks(intCnt).UserID = "") Then
                            Continue For
                        End If
                        ' A zero sequence number is replaced by the entry's one-based array
                        ' position, counting skipped entries too. If entry 0 is skipped for a
                        ' missing key and entry 1 has sequence 0, entry 1 is saved with
                        ' sequence 2, so a gap is left at 1.
                        If Me.HeaderRemarks(intCnt).SequenceNumber = 0 Then Me.HeaderRemarks(intCnt).SequenceNumber = intCnt + 1
                        objHeaderRemarks.Save(oTran, Me.HeaderRemarks(intCnt))
                        objHeaderRemarks = Nothing
                    Next

                    ' Procedure codes follow the same rules as remarks. Entries missing any
                    ' key are skipped, and a zero sequence number becomes the one-based
                    ' position.
                    For intCnt = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsPrCode = New HeaderCustomsProcedureCodeDC
                        If Me.HeaderCustomsProcedureCode(intCnt).JobNumber Is Nothing Or Me.HeaderCustomsProcedureCode(intCnt).CRNumber Is Nothing Or Me.HeaderCustomsProcedureCode(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.HeaderCustomsProcedureCode(intCnt).JobNumber = "" Or Me.HeaderCustomsProcedureCode(intCnt).CRNumber = "" Or Me.HeaderCustomsProcedureCode(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.HeaderCustomsProcedureCode(intCnt).SequenceNumber = 0 Then Me.HeaderCustomsProcedureCode(intCnt).SequenceNumber = intCnt + 1
                        objHeaderCustomsPrCode.Save(oTran, Me.HeaderCustomsProcedureCode(intCnt))
                        objHeaderCustomsPrCode = Nothing
                    Next

                    objCargo = New CargoDC
                    objCargo.Save(oTran, Me.Cargo)
                    objCargo = Nothing


                    For intCnt = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(oTran, Me.CargoTransportEquipments(intCnt))
                        objCargoTransportEquipment = Nothing
                    Next

                    For intCnt = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(oTran, Me.Transports(intCnt))
                        objTransport = Nothing
                    Next

                    For intCnt = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(oTran, Me.Parties(intCnt))
                        objParty = Nothing
                    Next

                    ' Licences use the same skip and numbering rules as remarks.
                    For intCnt = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        If Me.Licences(intCnt).JobNumber Is Nothing Or Me.Licences(intCnt).CRNumber Is Nothing Or Me.Licences(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.Licences(intCnt).JobNumber = "" Or Me.Licences(intCnt).CRNumber = "" Or Me.Licences(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.Licences(intCnt).SequenceNumber = 0 Then Me.Licences(intCnt).SequenceNumber = intCnt + 1
                        objLicence.Save(oTran, Me.Licences(intCnt))
                        objLicence = Nothing
                    Next

                    ' Supporting document references use the same skip and numbering rules as
                    ' remarks.
                    For intCnt = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        If Me.SupportingDocumentReferences(intCnt).JobNumber Is Nothing Or Me.SupportingDocumentReferences(intCnt).CRNumber Is Nothing Or Me.SupportingDocumentReferences(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.SupportingDocumentReferences(intCnt).JobNumber = "" Or Me.SupportingDocumentReferences(intCnt).CRNumber = "" Or Me.SupportingDocumentReferences(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.SupportingDocumentReferences(intCnt).SequenceNumber = 0 Then Me.SupportingDocumentReferences(intCnt).SequenceNumber = intCnt + 1
                        objSupportingDocRef.Save(oTran, Me.SupportingDocumentReferences(intCnt))
                        objSupportingDocRef = Nothing
                    Next

                    ' Invoices use the same skip and numbering rules as remarks.
                    For intCnt = 0 To Me.Invoices.Length - 1
                        objInvoice = New InvoiceDC
                        If Me.Invoices(intCnt).JobNumber Is Nothing Or Me.Invoices(intCnt).CRNumber Is Nothing Or Me.Invoices(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.Invoices(intCnt).JobNumber = "" Or Me.Invoices(intCnt).CRNumber = "" Or Me.Invoices(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.Invoices(intCnt).SequenceNumber = 0 Then Me.Invoices(intCnt).SequenceNumber = intCnt + 1
                        objInvoice.Save(oTran, Me.Invoices(intCnt))
                        objInvoice = Nothing
                    Next

                    For intCnt = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        ' Unlike the other sections, an item is skipped only when all three
                        ' keys are Nothing. An item with one or two keys present is still
                        ' saved.
                        If Me.Items(intCnt).JobNumber Is Nothing And Me.Items(intCnt).CRNumber Is Nothing And Me.Items(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        ' The same all-three rule applies to empty keys: an item with only its
                        ' job number empty is still saved.
                        If (Me.Items(intCnt).JobNumber = "" And Me.Items(intCnt).CRNumber = "" And Me.Items(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.Items(intCnt).SequenceNumber = 0 Then Me.Items(intCnt).SequenceNumber = intCnt + 1
                        objItem.Save(oTran, Me.Items(intCnt))
                        objItem = Nothing
                    Next
                    objSummary = New SummaryDC
                    objSummary.Save(oTran, Me.Summary)
                    objSummary = Nothing
                    ' Commit follows the summary save, so a failure in any earlier section
                    ' leaves the job's old rows in place.
                    oTran.Commit()
                    oTran = Nothing
                    objCmd = Nothing
                    oConn.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up for a readable message. A blank
                    ' result falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If

                    If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                    If oTran IsNot Nothing Then oTran.Rollback()
                    oTran = Nothing
                    oConn.Close()
                    ' Rethrown after the message, logging and rollback, so the caller still
                    ' learns the update failed.
                    Throw myException
                Catch exp As System.Exception
                    If oTran IsNot Nothing Then oTran.Rollback()
                    oTran = Nothing
                    oConn.Close()
                    ' Errors that are not SqlException skip the message box and logging. They
                    ' are only rolled back and rethrown.
                    Throw exp
                Finally
                    oConn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New SQLiteConnection(strConn)
                Dim oTran As SQLiteTransaction = Nothing
                Dim objCmd As New SQLiteCommand

                Try
                    oConn.Open()
                    oTran = oConn.BeginTransaction()

                    Dim intCnt As Int32
                    Dim objTradeNetMessage As ITradeNetMessage

                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objHeader As IHeader


                    objHeader = New HeaderDC
                    objHeader.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing


                    Dim objHeaderRemarks As IHeaderRemarks


                    objHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim objHeaderCustomsPrCode As IHeaderCustomsProcedureCode


                    objHeaderCustomsPrCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsPrCode.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsPrCode = Nothing

                    Dim objCargo As ICargo


                    objCargo = New CargoDC
                    objCargo.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    Dim objCargoTransportEquipment As ICargoTransportEquipment

                    objCargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing

                    Dim objTransport As ITransport

                    objTransport = New TransportDC
                    objTransport.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty


                    objParty = New PartyDC
                    objParty.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objLicence As ILicence


                    objLicence = New LicenceDC
                    objLicence.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objLicence = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef


                    objSupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRef.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing


                    Dim objInvoice As IInvoice

                    objInvoice = New InvoiceDC
                    objInvoice.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objInvoice = Nothing


                    Dim objItem As IItem


                    objItem = New ItemDC
                    objItem.DeleteRecords(oTran, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary


                    objSummary = New SummaryDC
                    objSummary.Delete(oTran, strJobNumber, strCRNumber, strUserID)
                    ' The summary is deleted last, matching its place at the end of the save
                    ' sequence.
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(oTran, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objHeader = New HeaderDC
                    objHeader.Save(oTran, Me.Header)
                    objHeader = Nothing

                    For intCnt = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        If Me.HeaderRemarks(intCnt).JobNumber Is Nothing Or Me.HeaderRemarks(intCnt).CRNumber Is Nothing Or Me.HeaderRemarks(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.HeaderRemarks(intCnt).JobNumber = "" Or Me.HeaderRemarks(intCnt).CRNumber = "" Or Me.HeaderRemarks(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.HeaderRemarks(intCnt).SequenceNumber = 0 Then Me.HeaderRemarks(intCnt).SequenceNumber = intCnt + 1
                        objHeaderRemarks.Save(oTran, Me.HeaderRemarks(intCnt))
                        objHeaderRemarks = Nothing
                    Next

                    For intCnt = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsPrCode = New HeaderCustomsProcedureCodeDC
                        If Me.HeaderCustomsProcedureCode(intCnt).JobNumber Is Nothing Or Me.HeaderCustomsProcedureCode(intCnt).CRNumber Is Nothing Or Me.HeaderCustomsProcedureCode(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.HeaderCustomsProcedureCode(intCnt).JobNumber = "" Or Me.HeaderCustomsProcedureCode(intCnt).CRNumber = "" Or Me.HeaderCustomsProcedureCode(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.HeaderCustomsProcedureCode(intCnt).SequenceNumber = 0 Then Me.HeaderCustomsProcedureCode(intCnt).SequenceNumber = intCnt + 1
                        objHeaderCustomsPrCode.Save(oTran, Me.HeaderCustomsProcedureCode(intCnt))
                        objHeaderCustomsPrCode = Nothing
                    Next

                    objCargo = New CargoDC
                    objCargo.Save(oTran, Me.Cargo)
                    objCargo = Nothing


                    For intCnt = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(oTran, Me.CargoTransportEquipments(intCnt))
                        objCargoTransportEquipment = Nothing
                    Next

                    For intCnt = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(oTran, Me.Transports(intCnt))
                        objTransport = Nothing
                    Next

                    For intCnt = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(oTran, Me.Parties(intCnt))
                        objParty = Nothing
                    Next

                    For intCnt = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        If Me.Licences(intCnt).JobNumber Is Nothing Or Me.Licences(intCnt).CRNumber Is Nothing Or Me.Licences(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.Licences(intCnt).JobNumber = "" Or Me.Licences(intCnt).CRNumber = "" Or Me.Licences(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.Licences(intCnt).SequenceNumber = 0 Then Me.Licences(intCnt).SequenceNumber = intCnt + 1
                        objLicence.Save(oTran, Me.Licences(intCnt))
                        objLicence = Nothing
                    Next

                    For intCnt = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        If Me.SupportingDocumentReferences(intCnt).JobNumber Is Nothing Or Me.SupportingDocumentReferences(intCnt).CRNumber Is Nothing Or Me.SupportingDocumentReferences(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.SupportingDocumentReferences(intCnt).JobNumber = "" Or Me.SupportingDocumentReferences(intCnt).CRNumber = "" Or Me.SupportingDocumentReferences(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.SupportingDocumentReferences(intCnt).SequenceNumber = 0 Then Me.SupportingDocumentReferences(intCnt).SequenceNumber = intCnt + 1
                        objSupportingDocRef.Save(oTran, Me.SupportingDocumentReferences(intCnt))
                        objSupportingDocRef = Nothing
                    Next

                    For intCnt = 0 To Me.Invoices.Length - 1
                        objInvoice = New InvoiceDC
                        If Me.Invoices(intCnt).JobNumber Is Nothing Or Me.Invoices(intCnt).CRNumber Is Nothing Or Me.Invoices(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.Invoices(intCnt).JobNumber = "" Or Me.Invoices(intCnt).CRNumber = "" Or Me.Invoices(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.Invoices(intCnt).SequenceNumber = 0 Then Me.Invoices(intCnt).SequenceNumber = intCnt + 1
                        objInvoice.Save(oTran, Me.Invoices(intCnt))
                        objInvoice = Nothing
                    Next

                    For intCnt = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        If Me.Items(intCnt).JobNumber Is Nothing And Me.Items(intCnt).CRNumber Is Nothing And Me.Items(intCnt).UserID Is Nothing Then
                            Continue For
                        End If
                        If (Me.Items(intCnt).JobNumber = "" And Me.Items(intCnt).CRNumber = "" And Me.Items(intCnt).UserID = "") Then
                            Continue For
                        End If
                        If Me.Items(intCnt).SequenceNumber = 0 Then Me.Items(intCnt).SequenceNumber = intCnt + 1
                        objItem.Save(oTran, Me.Items(intCnt))
                        objItem = Nothing
                    Next

                    objSummary = New SummaryDC
                    objSummary.Save(oTran, Me.Summary)
                    objSummary = Nothing

                    ' As in the other branches, nothing is committed until every section,
                    ' ending with the summary, has been saved.
                    oTran.Commit()
                    oTran = Nothing
                    objCmd = Nothing
                    oConn.Close()
                Catch myException As SQLiteException
                    ' SQLite errors are shown with the driver's own message text. There is no
                    ' number lookup as in the SQL Server branch.
                    MessageBox.Show("In Payment - " & myException.Message, "Update In Payment")

                    If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    ErrorDatabase.LogException(myException)

                    If oTran IsNot Nothing Then oTran.Rollback()
                    oTran = Nothing
                    oConn.Close()
                    ' Rethrown after rollback so the caller sees the failure.
                    Throw myException
                Catch exp As System.Exception
                    If oTran IsNot Nothing Then oTran.Rollback()
                    oTran = Nothing
                    oConn.Close()
                    ' Errors that are not SQLiteException skip the message box and logging.
                    ' They are only rolled back and rethrown.
                    Throw exp
                Finally
                    oConn.Close()
                End Try
            Case Else
                ' For an unrecognised database type nothing is deleted or saved and no
                ' exception is raised. The caller returns normally, with only this message
                ' shown.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

#Region "Properties"


#End Region

End Class
