Imports TradeNet_DTS.Constants
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Events
Imports QuareVel.Shared.Interfaces
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports QuareVel.DC.Common

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class CertificateOfOriginDC
    Inherits MarshalByRefObject
    Implements ICertificateOfOrigin

#Region " Public Methods "
    ''' <summary>
    ''' Writes one certificate of origin in a single transaction on the configured database. The
    ''' order is message, header, remarks, certificate, transports, parties, document references,
    ''' items and summary. HeaderRemarks, Transports, Parties, SupportingDocumentReferences and
    ''' Items must not be Nothing, because Length is read on each of them. An empty array saves
    ''' nothing for that part.
    ''' </summary>
    Public Sub Save(ByVal sCertificateOfOrigin As structCertificateOfOrigin) Implements ICertificateOfOrigin.Save
        'Check connection:
        Dim strConnType As String = CalnoRixRegReader.getDatabaseType()

        ' The parts are copied into members so that every database branch below reads the same
        ' fields. These members keep their values after the call returns.
        Me.TradeNetMessage = sCertificateOfOrigin.TradeNetMessage
        Me.Header = sCertificateOfOrigin.Header
        Me.HeaderRemarks = sCertificateOfOrigin.HeaderRemarks
        Me.Certificate = sCertificateOfOrigin.Certificate
        Me.Transports = sCertificateOfOrigin.Transports
        Me.Parties = sCertificateOfOrigin.Parties
        Me.SupportingDocumentReferences = sCertificateOfOrigin.SupportingDocumentReferences
        Me.Items = sCertificateOfOrigin.Items
        Me.Summary = sCertificateOfOrigin.Summary

        ' The database type decides which ADO.NET provider is used. The three branches run the
        ' same sequence of saves.
        Select Case strConnType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strConnType, "")

                Dim conPCS As MySqlConnection = New MySqlConnection(strConnString)
                Dim tnsPCS As MySqlTransaction = Nothing

                Dim cmdPCS As MySqlCommand = New MySqlCommand()

                Try
                    conPCS.Open()
                    ' Every child Save below is given this transaction, so all writes belong to
                    ' one unit of work.
                    tnsPCS = conPCS.BeginTransaction()

                    Dim iTradeNetMessage As ITradeNetMessage
                    iTradeNetMessage = New TradeNetMessageDC

                    iTradeNetMessage.Save(tnsPCS, Me.TradeNetMessage)
                    iTradeNetMessage = Nothing

                    Dim iHeader As IHeader
                    iHeader = New HeaderDC

                    iHeader.Save(tnsPCS, Me.Header)
                    iHeader = Nothing
                    Dim index As Integer

                    For index = 0 To Me.HeaderRemarks.Length - 1
                        Dim iRemarks As IHeaderRemarks
                        iRemarks = New HeaderRemarksDC
                        ' A remark with no sequence number takes its one-based position in the
                        ' array. With three remarks numbered 0, 5 and 0, they are saved as 1, 5
                        ' and 3. Nonzero numbers are kept as given, so two remarks can end up with
                        ' the same number.
                        If Me.HeaderRemarks(index).SequenceNumber = 0 Then
                            Me.HeaderRemarks(index).SequenceNumber = index + 1
                        End If
                        iRemarks.Save(tnsPCS, Me.HeaderRemarks(index))
                        iRemarks = Nothing
                    Next

                    Dim iCertificate As ICertificate
                    iCertificate = New CertificateDC

                    iCertificate.Save(tnsPCS, Me.Certificate)
                    iCertificate = Nothing

                    For index = 0 To Me.Transports.Length - 1
                        Dim iTransport As ITransport
                        iTransport = New TransportDC

                        iTransport.Save(tnsPCS, Me.Transports(index))
                        iTransport = Nothing
                    Next

                    Dim iParty As IParty

                    For index = 0 To Me.Parties.Length - 1
                        iParty = New PartyDC

                        iParty.Save(tnsPCS, Me.Parties(index))
                        iParty = Nothing
                    Next


                    For index = 0 To Me.SupportingDocumentReferences.Length - 1

                        Dim iSupportingDocRef As ISupportingDocRef
                        iSupportingDocRef = New SupportingDocRefDC

                        iSupportingDocRef.Save(tnsPCS, Me.SupportingDocumentReferences(index))
                        iSupportingDocRef = Nothing
                    Next

                    Dim iItem As IItem

                    For index = 0 To Me.Items.Length - 1
                        iItem = New ItemDC

                        iItem.Save(tnsPCS, Me.Items(index))
                        iItem = Nothing
                    Next
                    Dim iSummary As ISummary
                    iSummary = New SummaryDC

                    iSummary.Save(tnsPCS, Me.Summary)
                    iSummary = Nothing

                    ' Commit happens only after the summary is saved. A failure anywhere earlier
                    ' leaves nothing written.
                    tnsPCS.Commit()
                    tnsPCS = Nothing

                    cmdPCS = Nothing
                    conPCS.Close()

                Catch ex As MySqlException
                    ' The extra log entry without a prompt is made only for users in the Windows
                    ' Administrators role. The next line logs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    ' Rollback discards everything this call wrote, including the message and
                    ' header saved before the failing part.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing

                    conPCS.Close()
                    ' The error is rethrown after rollback, so the caller sees that nothing was
                    ' saved.
                    Throw ex
                Catch ex As Exception
                    ' Any other failure is also rolled back and rethrown, but it is not shown to
                    ' the user or logged here.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strConnType, "")

                Dim conPCS As SqlConnection = New SqlConnection(strConnString)
                Dim tnsPCS As SqlTransaction = Nothing
                Dim cmdPCS As SqlCommand = New SqlCommand()

                Try
                    conPCS.Open()
                    ' Same unit of work as the MySQL branch, using SqlClient objects.
                    tnsPCS = conPCS.BeginTransaction()

                    Dim iTradeNetMessage As ITradeNetMessage
                    iTradeNetMessage = New TradeNetMessageDC

                    iTradeNetMessage.Save(tnsPCS, Me.TradeNetMessage)
                    iTradeNetMessage = Nothing

                    Dim iHeader As IHeader
                    iHeader = New HeaderDC

                    iHeader.Save(tnsPCS, Me.Header)
                    iHeader = Nothing
                    Dim index As Integer

                    For index = 0 To Me.HeaderRemarks.Length - 1
                        Dim iRemarks As IHeaderRemarks
                        iRemarks = New HeaderRemarksDC
                        ' Same numbering rule as in the MySQL branch. A zero sequence number
                        ' becomes the remark's position plus one.
                        If Me.HeaderRemarks(index).SequenceNumber = 0 Then
                            Me.HeaderRemarks(index).SequenceNumber = index + 1
                        End If
                        iRemarks.Save(tnsPCS, Me.HeaderRemarks(index))
                        iRemarks = Nothing
                    Next

                    Dim iCertificate As ICertificate
                    iCertificate = New CertificateDC

                    iCertificate.Save(tnsPCS, Me.Certificate)
                    iCertificate = Nothing

                    For index = 0 To Me.Transports.Length - 1
                        Dim iTransport As ITransport
                        iTransport = New TransportDC

                        iTransport.Save(tnsPCS, Me.Transports(index))
                        iTransport = Nothing
                    Next

                    Dim iParty As IParty

                    For index = 0 To Me.Parties.Length - 1
                        iParty = New PartyDC

                        iParty.Save(tnsPCS, Me.Parties(index))
                        iParty = Nothing
                    Next


                    For index = 0 To Me.SupportingDocumentReferences.Length - 1

                        Dim iSupportingDocRef As ISupportingDocRef
                        iSupportingDocRef = New SupportingDocRefDC

                        iSupportingDocRef.Save(tnsPCS, Me.SupportingDocumentReferences(index))
                        iSupportingDocRef = Nothing
                    Next

                    Dim iItem As IItem

                    For index = 0 To Me.Items.Length - 1
                        iItem = New ItemDC

                        iItem.Save(tnsPCS, Me.Items(index))
                        iItem = Nothing
                    Next
                    Dim iSummary As ISummary
                    iSummary = New SummaryDC

                    iSummary.Save(tnsPCS, Me.Summary)
                    iSummary = Nothing

                    ' Commit happens only after every part, including the summary, is saved.
                    tnsPCS.Commit()
                    tnsPCS = Nothing

                    cmdPCS = Nothing
                    conPCS.Close()

                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Looks up display text by database type and SQL Server error number. The
                    ' message box is modal, so the rollback below waits until the user closes it.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strConnType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' A blank lookup result means no text is held for this error number, so a
                        ' general message is shown in its place. The error is still logged and
                        ' rethrown below.
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Save Certificate Of Origin")
                    Else
                        MessageBox.Show("Certificate Of Origin - " & mstrErrorMessage, "Save Certificate Of Origin")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    ' Rollback removes every row written in this call before the error is
                    ' rethrown.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                Catch ex As Exception
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strConnType, "")

                Dim conPCS As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim tnsPCS As SQLiteTransaction = Nothing
                Dim cmdPCS As SQLiteCommand = New SQLiteCommand()

                Try
                    conPCS.Open()
                    ' Same unit of work as the other branches, using System.Data.SQLite.
                    tnsPCS = conPCS.BeginTransaction()

                    Dim iTradeNetMessage As ITradeNetMessage
                    iTradeNetMessage = New TradeNetMessageDC

                    iTradeNetMessage.Save(tnsPCS, Me.TradeNetMessage)
                    iTradeNetMessage = Nothing

                    Dim iHeader As IHeader
                    iHeader = New HeaderDC

                    iHeader.Save(tnsPCS, Me.Header)
                    iHeader = Nothing
                    Dim index As Integer

                    For index = 0 To Me.HeaderRemarks.Length - 1
                        Dim iRemarks As IHeaderRemarks
                        iRemarks = New HeaderRemarksDC
                        ' A zero sequence number becomes the remark's position plus one, as in the
                        ' other branches.
                        If Me.HeaderRemarks(index).SequenceNumber = 0 Then
                            Me.HeaderRemarks(index).SequenceNumber = index + 1
                        End If
                        iRemarks.Save(tnsPCS, Me.HeaderRemarks(index))
                        iRemarks = Nothing
                    Next

                    Dim iCertificate As ICertificate
                    iCertificate = New CertificateDC

                    iCertificate.Save(tnsPCS, Me.Certificate)
                    iCertificate = Nothing

                    For index = 0 To Me.Transports.Length - 1
                        Dim iTransport As ITransport
                        iTransport = New TransportDC

                        iTransport.Save(tnsPCS, Me.Transports(index))
                        iTransport = Nothing
                    Next

                    Dim iParty As IParty

                    For index = 0 To Me.Parties.Length - 1
                        iParty = New PartyDC

                        iParty.Save(tnsPCS, Me.Parties(index))
                        iParty = Nothing
                    Next


                    For index = 0 To Me.SupportingDocumentReferences.Length - 1

                        Dim iSupportingDocRef As ISupportingDocRef
                        iSupportingDocRef = New SupportingDocRefDC

                        iSupportingDocRef.Save(tnsPCS, Me.SupportingDocumentReferences(index))
                        iSupportingDocRef = Nothing
                    Next

                    Dim iItem As IItem

                    For index = 0 To Me.Items.Length - 1
                        iItem = New ItemDC

                        iItem.Save(tnsPCS, Me.Items(index))
                        iItem = Nothing
                    Next
                    Dim iSummary As ISummary
                    iSummary = New SummaryDC

                    iSummary.Save(tnsPCS, Me.Summary)
                    iSummary = Nothing

                    ' Commit happens only after the summary is saved. An earlier failure falls to
                    ' the rollback below.
                    tnsPCS.Commit()
                    tnsPCS = Nothing

                    cmdPCS = Nothing
                    conPCS.Close()

                Catch ex As SQLiteException
                    ' For SQLite the exception text is shown directly, with no lookup by error
                    ' number.
                    MessageBox.Show("Certificate Of Origin - " & ex.Message, "Save Certificate Of Origin")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    ' Rollback undoes all writes from this call. The exception then goes back to
                    ' the caller.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                Catch ex As Exception
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                End Try
            ' For an unknown database type nothing is saved. The method then returns normally
            ' without raising an exception.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Replaces a stored certificate of origin. Every part filed under the job number, CR number
    ''' and user ID is deleted, and then the structure is inserted again, all inside one
    ''' transaction. If any step fails, the old rows stay as they were. The ByRef keys are passed on
    ''' to the Delete calls and are not changed here.
    ''' </summary>
    Public Sub Update(ByVal sCertificateOfOrigin As structCertificateOfOrigin, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ICertificateOfOrigin.Update

        'Check connection:
        Dim strConnType As String = CalnoRixRegReader.getDatabaseType()

        Me.TradeNetMessage = sCertificateOfOrigin.TradeNetMessage
        Me.Header = sCertificateOfOrigin.Header
        Me.HeaderRemarks = sCertificateOfOrigin.HeaderRemarks
        Me.Certificate = sCertificateOfOrigin.Certificate
        Me.Transports = sCertificateOfOrigin.Transports
        Me.Parties = sCertificateOfOrigin.Parties
        Me.SupportingDocumentReferences = sCertificateOfOrigin.SupportingDocumentReferences
        Me.Items = sCertificateOfOrigin.Items
        Me.Summary = sCertificateOfOrigin.Summary

        Select Case strConnType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strConnType, "")

                Dim conPCS As MySqlConnection = New MySqlConnection(strConnString)
                Dim tnsPCS As MySqlTransaction = Nothing

                Dim cmdPCS As MySqlCommand = New MySqlCommand()

                Try
                    conPCS.Open()
                    ' Deletes and inserts share this one transaction, so a failed insert also
                    ' undoes the deletes.
                    tnsPCS = conPCS.BeginTransaction()

                    Dim iTradeNetMessage As ITradeNetMessage
                    iTradeNetMessage = New TradeNetMessageDC
                    ' The deletes use the three key arguments, not values read from the structure.
                    ' These keys must therefore point at the record that the structure replaces.
                    ' Otherwise the old record stays, and a second copy is written next to it.
                    iTradeNetMessage.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iTradeNetMessage = Nothing

                    Dim iHeader As IHeader
                    iHeader = New HeaderDC
                    iHeader.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iHeader = Nothing

                    Dim iHeaderRemarks As IHeaderRemarks
                    iHeaderRemarks = New HeaderRemarksDC
                    iHeaderRemarks.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iHeaderRemarks = Nothing

                    Dim iCertificate As ICertificate
                    iCertificate = New CertificateDC
                    iCertificate.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iCertificate = Nothing

                    Dim iTransport As ITransport
                    iTransport = New TransportDC
                    iTransport.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iTransport = Nothing

                    Dim iParty As IParty
                    iParty = New PartyDC
                    iParty.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iParty = Nothing

                    Dim iSupportingDocRef As ISupportingDocRef
                    iSupportingDocRef = New SupportingDocRefDC
                    iSupportingDocRef.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iSupportingDocRef = Nothing

                    Dim iItem As IItem
                    iItem = New ItemDC
                    iItem.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iItem = Nothing

                    Dim iSummary As ISummary
                    iSummary = New SummaryDC
                    iSummary.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iSummary = Nothing

                    'Add to DB:
                    iTradeNetMessage = New TradeNetMessageDC
                    ' Inserts begin only after every part has been deleted. The new rows are
                    ' written in the same transaction that removed the old ones.
                    iTradeNetMessage.Save(tnsPCS, Me.TradeNetMessage)
                    iTradeNetMessage = Nothing

                    iHeader = New HeaderDC
                    iHeader.Save(tnsPCS, Me.Header)
                    iHeader = Nothing

                    Dim index As Integer

                    ' Unlike Save, Update does not renumber remarks here. Each remark is stored
                    ' with the SequenceNumber it already carries, including zero.
                    For index = 0 To Me.HeaderRemarks.Length - 1
                        iHeaderRemarks = New HeaderRemarksDC
                        iHeaderRemarks.Save(tnsPCS, Me.HeaderRemarks(index))
                        iHeaderRemarks = Nothing
                    Next

                    iCertificate = New CertificateDC
                    iCertificate.Save(tnsPCS, Me.Certificate)
                    iCertificate = Nothing

                    For index = 0 To Me.Transports.Length - 1
                        iTransport = New TransportDC
                        iTransport.Save(tnsPCS, Me.Transports(index))
                        iTransport = Nothing
                    Next


                    For index = 0 To Me.Parties.Length - 1
                        iParty = New PartyDC
                        iParty.Save(tnsPCS, Me.Parties(index))
                        iParty = Nothing
                    Next

                    For index = 0 To Me.SupportingDocumentReferences.Length - 1
                        iSupportingDocRef = New SupportingDocRefDC
                        iSupportingDocRef.Save(tnsPCS, Me.SupportingDocumentReferences(index))
                        iSupportingDocRef = Nothing
                    Next

                    For index = 0 To Me.Items.Length - 1
                        iItem = New ItemDC
                        iItem.Save(tnsPCS, Me.Items(index))
                        iItem = Nothing
                    Next

                    iSummary = New SummaryDC

                    iSummary.Save(tnsPCS, Me.Summary)
                    iSummary = Nothing

                    tnsPCS.Commit()
                    tnsPCS = Nothing

                    cmdPCS = Nothing
                    conPCS.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    ' Rollback restores the deleted rows along with discarding any new ones.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing

                    conPCS.Close()
                    Throw ex
                Catch ex As Exception
                    ' Other failures are rolled back and rethrown without being shown or logged
                    ' here.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strConnType, "")

                Dim conPCS As SqlConnection = New SqlConnection(strConnString)
                Dim tnsPCS As SqlTransaction = Nothing
                Dim cmdPCS As SqlCommand = New SqlCommand()

                Try
                    conPCS.Open()
                    ' Same delete-then-insert unit of work as the MySQL branch, using SqlClient
                    ' objects.
                    tnsPCS = conPCS.BeginTransaction()

                    Dim iTradeNetMessage As ITradeNetMessage
                    iTradeNetMessage = New TradeNetMessageDC
                    iTradeNetMessage.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iTradeNetMessage = Nothing

                    Dim iHeader As IHeader
                    iHeader = New HeaderDC
                    iHeader.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iHeader = Nothing

                    Dim iHeaderRemarks As IHeaderRemarks
                    iHeaderRemarks = New HeaderRemarksDC
                    iHeaderRemarks.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iHeaderRemarks = Nothing

                    Dim iCertificate As ICertificate
                    iCertificate = New CertificateDC
                    iCertificate.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iCertificate = Nothing

                    Dim iTransport As ITransport
                    iTransport = New TransportDC
                    iTransport.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iTransport = Nothing

                    Dim iParty As IParty
                    iParty = New PartyDC
                    iParty.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iParty = Nothing

                    Dim iSupportingDocRef As ISupportingDocRef
                    iSupportingDocRef = New SupportingDocRefDC
                    iSupportingDocRef.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iSupportingDocRef = Nothing

                    Dim iItem As IItem
                    iItem = New ItemDC
                    iItem.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iItem = Nothing

                    Dim iSummary As ISummary
                    iSummary = New SummaryDC
                    iSummary.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iSummary = Nothing

                    'Add to DB:
                    iTradeNetMessage = New TradeNetMessageDC
                    iTradeNetMessage.Save(tnsPCS, Me.TradeNetMessage)
                    iTradeNetMessage = Nothing

                    iHeader = New HeaderDC
                    iHeader.Save(tnsPCS, Me.Header)
                    iHeader = Nothing

                    Dim index As Integer

                    ' Remarks are saved with their current sequence numbers, with no renumbering.
                    For index = 0 To Me.HeaderRemarks.Length - 1
                        iHeaderRemarks = New HeaderRemarksDC
                        iHeaderRemarks.Save(tnsPCS, Me.HeaderRemarks(index))
                        iHeaderRemarks = Nothing
                    Next

                    iCertificate = New CertificateDC
                    iCertificate.Save(tnsPCS, Me.Certificate)
                    iCertificate = Nothing

                    For index = 0 To Me.Transports.Length - 1
                        iTransport = New TransportDC
                        iTransport.Save(tnsPCS, Me.Transports(index))
                        iTransport = Nothing
                    Next


                    For index = 0 To Me.Parties.Length - 1
                        iParty = New PartyDC
                        iParty.Save(tnsPCS, Me.Parties(index))
                        iParty = Nothing
                    Next

                    For index = 0 To Me.SupportingDocumentReferences.Length - 1
                        iSupportingDocRef = New SupportingDocRefDC
                        iSupportingDocRef.Save(tnsPCS, Me.SupportingDocumentReferences(index))
                        iSupportingDocRef = Nothing
                    Next

                    For index = 0 To Me.Items.Length - 1
                        iItem = New ItemDC
                        iItem.Save(tnsPCS, Me.Items(index))
                        iItem = Nothing
                    Next

                    iSummary = New SummaryDC

                    iSummary.Save(tnsPCS, Me.Summary)
                    iSummary = Nothing
                    ' Commit happens only after the delete pass and the full insert pass have both
                    ' finished.
                    tnsPCS.Commit()
                    tnsPCS = Nothing

                    cmdPCS = Nothing
                    conPCS.Close()

                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Looks up display text by database type and error number. A blank result
                    ' falls back to the general message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strConnType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Update Certificate Of Origin")
                    Else
                        MessageBox.Show("Certificate Of Origin - " & mstrErrorMessage, "Update Certificate Of Origin")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    ' Rollback brings back the rows deleted earlier in this transaction.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                Catch ex As Exception
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strConnType, "")

                Dim conPCS As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim tnsPCS As SQLiteTransaction = Nothing
                Dim cmdPCS As SQLiteCommand = New SQLiteCommand()

                Try
                    conPCS.Open()
                    ' Same delete-then-insert unit of work as the other branches, using
                    ' System.Data.SQLite.
                    tnsPCS = conPCS.BeginTransaction()

                    Dim iTradeNetMessage As ITradeNetMessage
                    iTradeNetMessage = New TradeNetMessageDC
                    iTradeNetMessage.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iTradeNetMessage = Nothing

                    Dim iHeader As IHeader
                    iHeader = New HeaderDC
                    iHeader.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iHeader = Nothing

                    Dim iHeaderRemarks As IHeaderRemarks
                    iHeaderRemarks = New HeaderRemarksDC
                    iHeaderRemarks.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iHeaderRemarks = Nothing

                    Dim iCertificate As ICertificate
                    iCertificate = New CertificateDC
                    iCertificate.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iCertificate = Nothing

                    Dim iTransport As ITransport
                    iTransport = New TransportDC
                    iTransport.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iTransport = Nothing

                    Dim iParty As IParty
                    iParty = New PartyDC
                    iParty.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iParty = Nothing

                    Dim iSupportingDocRef As ISupportingDocRef
                    iSupportingDocRef = New SupportingDocRefDC
                    iSupportingDocRef.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iSupportingDocRef = Nothing

                    Dim iItem As IItem
                    iItem = New ItemDC
                    iItem.DeleteRecords(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iItem = Nothing

                    Dim iSummary As ISummary
                    iSummary = New SummaryDC
                    iSummary.Delete(tnsPCS, strJobNumber, strCRNumber, strUserID)
                    iSummary = Nothing

                    'Add to DB:
                    iTradeNetMessage = New TradeNetMessageDC
                    iTradeNetMessage.Save(tnsPCS, Me.TradeNetMessage)
                    iTradeNetMessage = Nothing

                    iHeader = New HeaderDC
                    iHeader.Save(tnsPCS, Me.Header)
                    iHeader = Nothing

                    Dim index As Integer

                    ' Remarks keep the sequence numbers they arrived with. Update does not number
                    ' them.
                    For index = 0 To Me.HeaderRemarks.Length - 1
                        iHeaderRemarks = New HeaderRemarksDC
                        iHeaderRemarks.Save(tnsPCS, Me.HeaderRemarks(index))
                        iHeaderRemarks = Nothing
                    Next

                    iCertificate = New CertificateDC
                    iCertificate.Save(tnsPCS, Me.Certificate)
                    iCertificate = Nothing

                    For index = 0 To Me.Transports.Length - 1
                        iTransport = New TransportDC
                        iTransport.Save(tnsPCS, Me.Transports(index))
                        iTransport = Nothing
                    Next


                    For index = 0 To Me.Parties.Length - 1
                        iParty = New PartyDC
                        iParty.Save(tnsPCS, Me.Parties(index))
                        iParty = Nothing
                    Next

                    For index = 0 To Me.SupportingDocumentReferences.Length - 1
                        iSupportingDocRef = New SupportingDocRefDC
                        iSupportingDocRef.Save(tnsPCS, Me.SupportingDocumentReferences(index))
                        iSupportingDocRef = Nothing
                    Next

                    For index = 0 To Me.Items.Length - 1
                        iItem = New ItemDC
                        iItem.Save(tnsPCS, Me.Items(index))
                        iItem = Nothing
                    Next

                    iSummary = New SummaryDC

                    iSummary.Save(tnsPCS, Me.Summary)
                    iSummary = Nothing
                    ' Commit happens only after all old rows are removed and all new rows are
                    ' written.
                    tnsPCS.Commit()
                    tnsPCS = Nothing

                    cmdPCS = Nothing
                    conPCS.Close()

                Catch ex As SQLiteException
                    MessageBox.Show("Certificate Of Origin - " & ex.Message, "Update Certificate Of Origin")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    ' Rollback restores the old rows and drops any new ones before the error is
                    ' rethrown.
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                Catch ex As Exception
                    If tnsPCS IsNot Nothing Then tnsPCS.Rollback()
                    tnsPCS = Nothing
                    conPCS.Close()
                    Throw ex
                End Try
            ' For an unknown database type the record is neither deleted nor rewritten. The method
            ' returns without an exception.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

End Class
