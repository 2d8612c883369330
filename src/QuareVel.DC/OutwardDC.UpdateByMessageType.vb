Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

Partial Public Class OutwardDC
    Inherits MarshalByRefObject
    Implements IOutward

#Region "IOutward Implementation"

    ''' <summary>
    ''' Replaces every stored record of one declaration. All old records are deleted under the
    ''' passed job number, CR number and user ID, and then the parts of sOutward are saved. The
    ''' saves use the keys held inside each record. If those keys differ from the passed ones, the
    ''' old records are removed and the new ones land under other keys. Database errors are logged,
    ''' the transaction is rolled back, and the exception is thrown again to the caller.
    ''' </summary>
    Public Sub Update(ByVal sOutward As structOutward, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements Interfaces.IOutward.Update
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        ' The branches below read these members, not sOutward, so every part written comes from
        ' this call's structure.
        TradeNetMessage = sOutward.TradeNetMessage
        Header = sOutward.Header
        HeaderRemarks = sOutward.HeaderRemarks
        HeaderCustomsProcedureCode = sOutward.HeaderCustomsProcedureCode
        Certificate = sOutward.Certificate
        Cargo = sOutward.Cargo
        CargoTransportEquipments = sOutward.CargoTransportEquipments
        Transports = sOutward.Transports
        Parties = sOutward.Parties
        Licences = sOutward.Licences
        SupportingDocumentReferences = sOutward.SupportingDocumentReferences
        Items = sOutward.Items
        Summary = sOutward.Summary

        ' Only "MySQL", "SQLEXPRESS" and "SQLite" are handled. Each branch opens its own
        ' connection and transaction.
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String

                strConnString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim connection As New MySqlConnection(strConnString)
                Dim transaction As MySqlTransaction = Nothing
                Dim command As New MySqlCommand
                Dim intCount As Integer

                Try

                    connection.Open()
                    ' Every delete and save below shares this one transaction. A failure at any
                    ' step also undoes the deletes, so the stored declaration stays as it was
                    ' before the call.
                    transaction = connection.BeginTransaction()

                    Dim oTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    oTradeNetMessageDC.Delete(transaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing
                    Dim oHeaderDC As IHeader = New HeaderDC
                    oHeaderDC.Delete(transaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing
                    Dim oHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing
                    Dim oCertificateDC As ICertificate = New CertificateDC
                    oCertificateDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oCertificateDC = Nothing
                    Dim oCargoDC As ICargo = New CargoDC 
                    oCargoDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oCargoDC = Nothing
                    Dim oCargoTransportEquipment As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    oCargoTransportEquipment.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oCargoTransportEquipment = Nothing
                    Dim oTransportDC As ITransport = New TransportDC
                    oTransportDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing
                    Dim oPartyDC As IParty = New PartyDC
                    oPartyDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing
                    Dim oLicenceDC As ILicence = New LicenceDC
                    oLicenceDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oLicenceDC = Nothing
                    Dim oSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing
                    Dim oItemDC As IItem = New ItemDC
                    oItemDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing
                    Dim oSummaryDC As ISummary = New SummaryDC
                    oSummaryDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing

                    ' Saves start only after every delete has run. A new record whose keys match
                    ' the passed keys therefore never meets an old row of the same table.
                    oTradeNetMessageDC = New TradeNetMessageDC
                    oTradeNetMessageDC.Save(transaction, TradeNetMessage)
                    oTradeNetMessageDC = Nothing
                    oHeaderDC = New HeaderDC
                    oHeaderDC.Save(transaction, Header)
                    oHeaderDC = Nothing
                    ' An empty array makes this loop run zero times. An array that is Nothing
                    ' throws on Length, and the catch below turns that into a rollback.
                    For intCount = 0 To HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New HeaderRemarksDC
                        oHeaderRemarksDC.Save(transaction, HeaderRemarks(intCount))
                        oHeaderRemarksDC = Nothing
                    Next
                    oCertificateDC = New CertificateDC
                    oCertificateDC.Save(transaction, Certificate)
                    oCertificateDC = Nothing
                    oCargoDC = New CargoDC
                    oCargoDC.Save(transaction, Cargo)
                    oCargoDC = Nothing
                    For intCount = 0 To CargoTransportEquipments.Length - 1
                        oCargoTransportEquipment = New CargoTransportEquipmentDC
                        oCargoTransportEquipment.Save(transaction, CargoTransportEquipments(intCount))
                        oCargoTransportEquipment = Nothing
                    Next
                    For intCount = 0 To Transports.Length - 1
                        oTransportDC = New TransportDC
                        oTransportDC.Save(transaction, Transports(intCount))
                        oTransportDC = Nothing
                    Next
                    For intCount = 0 To Parties.Length - 1
                        oPartyDC = New PartyDC
                        oPartyDC.Save(transaction, Parties(intCount))
                        oPartyDC = Nothing
                    Next
                    For intCount = 0 To Licences.Length - 1
                        oLicenceDC = New LicenceDC
                        oLicenceDC.Save(transaction, Licences(intCount))
                        oLicenceDC = Nothing
                    Next
                    For intCount = 0 To SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New SupportingDocRefDC
                        oSupportingDocRefDC.Save(transaction, SupportingDocumentReferences(intCount))
                        oSupportingDocRefDC = Nothing
                    Next
                    For intCount = 0 To Items.Length - 1
                        oItemDC = New ItemDC
                        oItemDC.Save(transaction, Items(intCount))
                        oItemDC = Nothing
                    Next
                    oSummaryDC = New SummaryDC
                    oSummaryDC.Save(transaction, Summary)
                    oSummaryDC = Nothing


                    transaction.Commit()
                    ' Cleared after commit so that, if Close fails, the catch does not try to roll
                    ' back a transaction that is already committed.
                    transaction = Nothing
                    command = Nothing
                    connection.Close()
                Catch sqlEx As MySqlException
                    ' The local exception log is written only when the current Windows user is in
                    ' the Administrators role. The error database log below is written for every
                    ' user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                    ' The transaction is still Nothing when Open or BeginTransaction failed, so
                    ' there is nothing to roll back in that case.
                    If transaction IsNot Nothing Then
                        transaction.Rollback()
                    End If
                    transaction = Nothing
                    connection.Close()
                    Throw sqlEx
                Catch ex As Exception
                    If transaction IsNot Nothing Then
                        transaction.Rollback()
                    End If
                    transaction = Nothing
                    connection.Close()
                    Throw ex
                End Try
            ' The SQLEXPRESS and SQLite branches run the same steps in the same order: cargo and
            ' equipment are saved before the certificate. Keep the two branches in step when
            ' changing either.
            Case "SQLEXPRESS"
                Dim strConnString As String

                strConnString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim connection As New SqlConnection(strConnString)
                Dim transaction As SqlTransaction = Nothing
                Dim command As New SqlCommand
                Dim intCount As Integer

                Try

                    connection.Open()
                    transaction = connection.BeginTransaction()

                    Dim oTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    oTradeNetMessageDC.Delete(transaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing
                    Dim oHeaderDC As IHeader = New HeaderDC
                    oHeaderDC.Delete(transaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing
                    Dim oHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing
                    Dim oHeaderCustomsProcedureCodeDC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    oHeaderCustomsProcedureCodeDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderCustomsProcedureCodeDC = Nothing
                    Dim oCertificateDC As ICertificate = New CertificateDC
                    oCertificateDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oCertificateDC = Nothing
                    Dim oCargoDC As ICargo = New CargoDC
                    oCargoDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oCargoDC = Nothing
                    Dim oCargoTransportEquipment As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    oCargoTransportEquipment.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oCargoTransportEquipment = Nothing
                    Dim oTransportDC As ITransport = New TransportDC
                    oTransportDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing
                    Dim oPartyDC As IParty = New PartyDC
                    oPartyDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing
                    Dim oLicenceDC As ILicence = New LicenceDC
                    oLicenceDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oLicenceDC = Nothing
                    Dim oSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing
                    Dim oItemDC As IItem = New ItemDC
                    oItemDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing
                    Dim oSummaryDC As ISummary = New SummaryDC
                    oSummaryDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing

                    ' From here on, nothing is written until every delete above has succeeded.
                    oTradeNetMessageDC = New TradeNetMessageDC
                    oTradeNetMessageDC.Save(transaction, TradeNetMessage)
                    oTradeNetMessageDC = Nothing
                    oHeaderDC = New HeaderDC
                    oHeaderDC.Save(transaction, Header)
                    oHeaderDC = Nothing
                    For intCount = 0 To HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New HeaderRemarksDC
                        ' A remark missing any of its three keys, either Nothing or exactly "", is
                        ' skipped without error. Keys made only of blanks pass this check, unlike
                        ' in the certificate check below.
                        If HeaderRemarks(intCount).JobNumber Is Nothing Or _
                        HeaderRemarks(intCount).CRNumber Is Nothing Or _
                        HeaderRemarks(intCount).UserID Is Nothing Then
                        Else
                            If HeaderRemarks(intCount).JobNumber = "" Or _
                            HeaderRemarks(intCount).CRNumber = "" Or _
                            HeaderRemarks(intCount).UserID = "" Then
                            Else
                                ' A zero sequence number is filled from the one-based array
                                ' position, e.g. the third remark with 0 gets 3. Skipped entries
                                ' still advance the position, so the numbers can have gaps.
                                ' Numbers already set are kept as they are.
                                If HeaderRemarks(intCount).SequenceNumber = 0 Then
                                    HeaderRemarks(intCount).SequenceNumber = intCount + 1
                                End If
                                oHeaderRemarksDC.Save(transaction, HeaderRemarks(intCount))
                                oHeaderRemarksDC = Nothing
                            End If
                        End If
                    Next
                    ' Procedure codes follow the same key checks and sequence numbering as the
                    ' remarks above.
                    For intCount = 0 To HeaderCustomsProcedureCode.Length - 1
                        oHeaderCustomsProcedureCodeDC = New HeaderCustomsProcedureCodeDC
                        If HeaderCustomsProcedureCode(intCount).JobNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(intCount).CRNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(intCount).UserID Is Nothing Then
                        Else
                            If HeaderCustomsProcedureCode(intCount).JobNumber = "" Or _
                            HeaderCustomsProcedureCode(intCount).CRNumber = "" Or _
                            HeaderCustomsProcedureCode(intCount).UserID = "" Then
                            Else
                                If HeaderCustomsProcedureCode(intCount).SequenceNumber = 0 Then
                                    HeaderCustomsProcedureCode(intCount).SequenceNumber = intCount + 1
                                End If
                                oHeaderCustomsProcedureCodeDC.Save(transaction, HeaderCustomsProcedureCode(intCount))
                                oHeaderCustomsProcedureCodeDC = Nothing
                            End If
                        End If
                    Next
                    ' Cargo is saved as given, with no key check.
                    oCargoDC = New CargoDC
                    oCargoDC.Save(transaction, Cargo)
                    oCargoDC = Nothing
                    ' Equipment entries are saved as given, with no key check and no sequence
                    ' fill.
                    For intCount = 0 To CargoTransportEquipments.Length - 1
                        oCargoTransportEquipment = New CargoTransportEquipmentDC
                        oCargoTransportEquipment.Save(transaction, CargoTransportEquipments(intCount))
                        oCargoTransportEquipment = Nothing
                    Next
                    ' The certificate was deleted above, so when it fails these checks the
                    ' declaration is left with no certificate. Here the keys and
                    ' ApplicationProductType are trimmed, so values made only of blanks also count
                    ' as missing.
                    If Certificate.CRNumber Is Nothing Or _
                    Certificate.JobNumber Is Nothing Or _
                    Certificate.UserID Is Nothing Then
                    Else
                        If Len(Certificate.CRNumber.Trim()) = 0 Or _
                        Len(Certificate.JobNumber.Trim()) = 0 Or _
                        Len(Certificate.UserID.Trim()) = 0 Or _
                        Len(Trim(Certificate.ApplicationProductType)) = 0 Then
                        Else
                            oCertificateDC = New CertificateDC
                            oCertificateDC.Save(transaction, Certificate)
                            oCertificateDC = Nothing
                        End If
                    End If
                    ' Transports and parties are saved as given, with no key check and no sequence
                    ' fill.
                    For intCount = 0 To Transports.Length - 1
                        oTransportDC = New TransportDC
                        oTransportDC.Save(transaction, Transports(intCount))
                        oTransportDC = Nothing
                    Next
                    For intCount = 0 To Parties.Length - 1
                        oPartyDC = New PartyDC
                        oPartyDC.Save(transaction, Parties(intCount))
                        oPartyDC = Nothing
                    Next
                    ' Licences follow the same key checks and sequence numbering as the remarks
                    ' above.
                    For intCount = 0 To Licences.Length - 1
                        oLicenceDC = New LicenceDC
                        If Licences(intCount).JobNumber Is Nothing Or _
                        Licences(intCount).CRNumber Is Nothing Or _
                        Licences(intCount).UserID Is Nothing Then
                        Else
                            If Licences(intCount).JobNumber = "" Or _
                            Licences(intCount).CRNumber = "" Or _
                            Licences(intCount).UserID = "" Then
                            Else
                                If Licences(intCount).SequenceNumber = 0 Then
                                    Licences(intCount).SequenceNumber = intCount + 1
                                End If
                                oLicenceDC.Save(transaction, Licences(intCount))
                                oLicenceDC = Nothing
                            End If
                        End If
                    Next
                    ' Supporting document references follow the same key checks and sequence
                    ' numbering as the remarks above.
                    For intCount = 0 To SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New SupportingDocRefDC
                        If SupportingDocumentReferences(intCount).JobNumber Is Nothing Or _
                        SupportingDocumentReferences(intCount).CRNumber Is Nothing Or _
                        SupportingDocumentReferences(intCount).UserID Is Nothing Then
                        Else
                            If SupportingDocumentReferences(intCount).JobNumber = "" Or _
                            SupportingDocumentReferences(intCount).CRNumber = "" Or _
                            SupportingDocumentReferences(intCount).UserID = "" Then
                            Else
                                If SupportingDocumentReferences(intCount).SequenceNumber = 0 Then
                                    SupportingDocumentReferences(intCount).SequenceNumber = intCount + 1
                                End If
                                oSupportingDocRefDC.Save(transaction, SupportingDocumentReferences(intCount))
                                oSupportingDocRefDC = Nothing
                            End If
                        End If
                    Next
                    For intCount = 0 To Items.Length - 1
                        oItemDC = New ItemDC
                        ' Unlike the other lists, these checks use And. An item is skipped only
                        ' when all three keys are Nothing, or all three are empty. An item with
                        ' just some keys set is still saved and numbered.
                        If Items(intCount).JobNumber Is Nothing And _
                        Items(intCount).CRNumber Is Nothing And _
                        Items(intCount).UserID Is Nothing Then
                        Else
                            ' In Visual Basic string comparison a Nothing key equals "". An item
                            ' with one key Nothing and the other two "" therefore passes the first
                            ' check and is skipped here.
                            If Items(intCount).JobNumber = "" And _
                            Items(intCount).CRNumber = "" And _
                            Items(intCount).UserID = "" Then
                            Else
                                If Items(intCount).SequenceNumber = 0 Then
                                    Items(intCount).SequenceNumber = intCount + 1
                                End If
                                oItemDC.Save(transaction, Items(intCount))
                                oItemDC = Nothing
                            End If
                        End If
                    Next
                    oSummaryDC = New SummaryDC
                    oSummaryDC.Save(transaction, Summary)
                    oSummaryDC = Nothing
                    ' The summary is saved last, after every item, and the commit follows it
                    ' directly.
                    transaction.Commit()
                    transaction = Nothing
                    command = Nothing
                    connection.Close()

                Catch sqlEx As SqlException
                    If transaction IsNot Nothing Then
                        transaction.Rollback()
                    End If
                    transaction = Nothing
                    ' The dialog text is looked up by SQL Server error number. When no text is
                    ' found, a general message is shown instead.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        ' MessageBox is modal. The logging and close below wait until the user
                        ' dismisses it; the transaction is already rolled back above.
                        MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Update Outward")
                    Else
                        MessageBox.Show("Outward - " & mstrErrorMessage, "Update Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                    connection.Close()
                    Throw sqlEx
                Catch ex As Exception
                    If transaction IsNot Nothing Then
                        transaction.Rollback()
                    End If
                    transaction = Nothing
                    connection.Close()
                    Throw ex
                End Try
            ' This branch repeats the SQLEXPRESS steps, key checks and sequence numbering with
            ' SQLite types.
            Case "SQLite"
                Dim strConnString As String

                strConnString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim connection As New SQLiteConnection(strConnString)
                Dim transaction As SQLiteTransaction = Nothing
                Dim command As New SQLiteCommand
                Dim intCount As Integer

                Try

                    connection.Open()
                    ' As in the branches above, deletes and saves share this transaction, so a
                    ' failed save also undoes the deletes.
                    transaction = connection.BeginTransaction()

                    Dim oTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    oTradeNetMessageDC.Delete(transaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing
                    Dim oHeaderDC As IHeader = New HeaderDC
                    oHeaderDC.Delete(transaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing
                    Dim oHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing
                    Dim oHeaderCustomsProcedureCodeDC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    oHeaderCustomsProcedureCodeDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderCustomsProcedureCodeDC = Nothing
                    Dim oCertificateDC As ICertificate = New CertificateDC
                    oCertificateDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oCertificateDC = Nothing
                    Dim oCargoDC As ICargo = New CargoDC
                    oCargoDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oCargoDC = Nothing
                    Dim oCargoTransportEquipment As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    oCargoTransportEquipment.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oCargoTransportEquipment = Nothing
                    Dim oTransportDC As ITransport = New TransportDC
                    oTransportDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing
                    Dim oPartyDC As IParty = New PartyDC
                    oPartyDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing
                    Dim oLicenceDC As ILicence = New LicenceDC
                    oLicenceDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oLicenceDC = Nothing
                    Dim oSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing
                    Dim oItemDC As IItem = New ItemDC
                    oItemDC.DeleteRecords(transaction, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing
                    Dim oSummaryDC As ISummary = New SummaryDC
                    oSummaryDC.Delete(transaction, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing

                    oTradeNetMessageDC = New TradeNetMessageDC
                    oTradeNetMessageDC.Save(transaction, TradeNetMessage)
                    oTradeNetMessageDC = Nothing
                    oHeaderDC = New HeaderDC
                    oHeaderDC.Save(transaction, Header)
                    oHeaderDC = Nothing
                    For intCount = 0 To HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New HeaderRemarksDC
                        If HeaderRemarks(intCount).JobNumber Is Nothing Or _
                        HeaderRemarks(intCount).CRNumber Is Nothing Or _
                        HeaderRemarks(intCount).UserID Is Nothing Then
                        Else
                            If HeaderRemarks(intCount).JobNumber = "" Or _
                            HeaderRemarks(intCount).CRNumber = "" Or _
                            HeaderRemarks(intCount).UserID = "" Then
                            Else
                                If HeaderRemarks(intCount).SequenceNumber = 0 Then
                                    HeaderRemarks(intCount).SequenceNumber = intCount + 1
                                End If
                                oHeaderRemarksDC.Save(transaction, HeaderRemarks(intCount))
                                oHeaderRemarksDC = Nothing
                            End If
                        End If
                    Next
                    ' Same key checks and zero-to-position numbering as the remarks above. A
                    ' skipped entry still uses up its position.
                    For intCount = 0 To HeaderCustomsProcedureCode.Length - 1
                        oHeaderCustomsProcedureCodeDC = New HeaderCustomsProcedureCodeDC
                        If HeaderCustomsProcedureCode(intCount).JobNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(intCount).CRNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(intCount).UserID Is Nothing Then
                        Else
                            If HeaderCustomsProcedureCode(intCount).JobNumber = "" Or _
                            HeaderCustomsProcedureCode(intCount).CRNumber = "" Or _
                            HeaderCustomsProcedureCode(intCount).UserID = "" Then
                            Else
                                If HeaderCustomsProcedureCode(intCount).SequenceNumber = 0 Then
                                    HeaderCustomsProcedureCode(intCount).SequenceNumber = intCount + 1
                                End If
                                oHeaderCustomsProcedureCodeDC.Save(transaction, HeaderCustomsProcedureCode(intCount))
                                oHeaderCustomsProcedureCodeDC = Nothing
                            End If
                        End If
                    Next
                    oCargoDC = New CargoDC
                    oCargoDC.Save(transaction, Cargo)
                    oCargoDC = Nothing
                    For intCount = 0 To CargoTransportEquipments.Length - 1
                        oCargoTransportEquipment = New CargoTransportEquipmentDC
                        oCargoTransportEquipment.Save(transaction, CargoTransportEquipments(intCount))
                        oCargoTransportEquipment = Nothing
                    Next
                    ' When this check fails the certificate is not saved, so the declaration is
                    ' left with none. Trimmed blanks count as missing.
                    If Certificate.CRNumber Is Nothing Or _
                    Certificate.JobNumber Is Nothing Or _
                    Certificate.UserID Is Nothing Then
                    Else
                        If Len(Certificate.CRNumber.Trim()) = 0 Or _
                        Len(Certificate.JobNumber.Trim()) = 0 Or _
                        Len(Certificate.UserID.Trim()) = 0 Or _
                        Len(Trim(Certificate.ApplicationProductType)) = 0 Then
                        Else
                            oCertificateDC = New CertificateDC
                            oCertificateDC.Save(transaction, Certificate)
                            oCertificateDC = Nothing
                        End If
                    End If
                    For intCount = 0 To Transports.Length - 1
                        oTransportDC = New TransportDC
                        oTransportDC.Save(transaction, Transports(intCount))
                        oTransportDC = Nothing
                    Next
                    For intCount = 0 To Parties.Length - 1
                        oPartyDC = New PartyDC
                        oPartyDC.Save(transaction, Parties(intCount))
                        oPartyDC = Nothing
                    Next
                    For intCount = 0 To Licences.Length - 1
                        oLicenceDC = New LicenceDC
                        If Licences(intCount).JobNumber Is Nothing Or _
                        Licences(intCount).CRNumber Is Nothing Or _
                        Licences(intCount).UserID Is Nothing Then
                        Else
                            If Licences(intCount).JobNumber = "" Or _
                            Licences(intCount).CRNumber = "" Or _
                            Licences(intCount).UserID = "" Then
                            Else
                                If Licences(intCount).SequenceNumber = 0 Then
                                    Licences(intCount).SequenceNumber = intCount + 1
                                End If
                                oLicenceDC.Save(transaction, Licences(intCount))
                                oLicenceDC = Nothing
                            End If
                        End If
                    Next
                    For intCount = 0 To SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New SupportingDocRefDC
                        If SupportingDocumentReferences(intCount).JobNumber Is Nothing Or _
                        SupportingDocumentReferences(intCount).CRNumber Is Nothing Or _
                        SupportingDocumentReferences(intCount).UserID Is Nothing Then
                        Else
                            If SupportingDocumentReferences(intCount).JobNumber = "" Or _
                            SupportingDocumentReferences(intCount).CRNumber = "" Or _
                            SupportingDocumentReferences(intCount).UserID = "" Then
                            Else
                                If SupportingDocumentReferences(intCount).SequenceNumber = 0 Then
                                    SupportingDocumentReferences(intCount).SequenceNumber = intCount + 1
                                End If
                                oSupportingDocRefDC.Save(transaction, SupportingDocumentReferences(intCount))
                                oSupportingDocRefDC = Nothing
                            End If
                        End If
                    Next
                    For intCount = 0 To Items.Length - 1
                        oItemDC = New ItemDC
                        ' As in the SQLEXPRESS branch, an item is skipped only when all three keys
                        ' are Nothing or all three equal "".
                        If Items(intCount).JobNumber Is Nothing And _
                        Items(intCount).CRNumber Is Nothing And _
                        Items(intCount).UserID Is Nothing Then
                        Else
                            If Items(intCount).JobNumber = "" And _
                            Items(intCount).CRNumber = "" And _
                            Items(intCount).UserID = "" Then
                            Else
                                If Items(intCount).SequenceNumber = 0 Then
                                    Items(intCount).SequenceNumber = intCount + 1
                                End If
                                oItemDC.Save(transaction, Items(intCount))
                                oItemDC = Nothing
                            End If
                        End If
                    Next
                    oSummaryDC = New SummaryDC
                    oSummaryDC.Save(transaction, Summary)
                    oSummaryDC = Nothing
                    transaction.Commit()
                    transaction = Nothing
                    command = Nothing
                    connection.Close()

                Catch sqlEx As SQLiteException
                    If transaction IsNot Nothing Then
                        transaction.Rollback()
                    End If
                    transaction = Nothing
                    ' SQLite shows the driver's own message text rather than a looked-up one. The
                    ' dialog is modal here too, and comes after the rollback.
                    MessageBox.Show("Outward - " & sqlEx.Message, "Update Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                    connection.Close()
                    Throw sqlEx
                Catch ex As Exception
                    If transaction IsNot Nothing Then
                        transaction.Rollback()
                    End If
                    transaction = Nothing
                    connection.Close()
                    Throw ex
                End Try
            ' For any other type nothing is deleted or written, and an error is raised after the
            ' dialog so that the caller cannot take this for an update.
            Case Else
                MessageBox.Show("Please check configuration.")
                Throw New InvalidOperationException("Please check configuration.")
        End Select

    End Sub

#End Region

End Class
