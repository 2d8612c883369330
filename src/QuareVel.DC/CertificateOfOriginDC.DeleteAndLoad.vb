Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces

Partial Public Class CertificateOfOriginDC
    Inherits MarshalByRefObject
    Implements ICertificateOfOrigin


#Region " Public Methods "

    ''' <summary>
    ''' Delete the details from the Certificate Of Origin tables.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal strMessageType As String) Implements ICertificateOfOrigin.Delete

        ' The three database branches run the same chain of deletes inside one transaction, so
        ' either every table for the job is cleared or none is. The provider name read here
        ' must match one of the Case labels exactly.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnectionString As String
                Dim mySqlConn As MySqlConnection
                Dim mySqlTrans As MySqlTransaction = Nothing
                Dim mySqlCmd As New MySqlCommand

                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                mySqlConn = New MySqlConnection(strConnectionString)

                Try

                    mySqlConn.Open()
                    ' Every delete below receives this transaction rather than opening its
                    ' own, so one failure can undo the rows already deleted by earlier steps.
                    mySqlTrans = mySqlConn.BeginTransaction

                    ' Delete the Messages.
                    Dim objTradeNetMessage As ITradeNetMessage = New TradeNetMessageDC

                    ' Only the message and header deletes take the message type; the remaining
                    ' deletes are keyed on job number, CR number and user ID alone.
                    objTradeNetMessage.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    ' Delete the Certificate Of Origin Details.
                    Dim objHeader As IHeader = New HeaderDC

                    objHeader.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    Dim objHeaderRemarks As IHeaderRemarks = New HeaderRemarksDC

                    objHeaderRemarks.DeleteRecords(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim factory1 As ICertificate = New CertificateDC
                    factory1.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    factory1 = Nothing
                    Dim factory2 As ICertificateDetails = New CertificateDetailsDC
                    factory2.DeleteRecords(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    factory2 = Nothing

                    Dim objTransport As ITransport = New TransportDC

                    objTransport.DeleteRecords(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty = New PartyDC

                    objParty.DeleteRecords(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef = New SupportingDocRefDC

                    objSupportingDocRef.DeleteRecords(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing

                    Dim objInvoice As IInvoice = New InvoiceDC

                    objInvoice.DeleteRecords(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objInvoice = Nothing

                    Dim objItem As IItem = New ItemDC

                    objItem.DeleteRecords(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary = New SummaryDC

                    objSummary.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    ' Commit runs only after every delete has returned without an exception.
                    ' Any step that throws skips straight to a Catch block, which rolls back.
                    mySqlTrans.Commit()
                    mySqlTrans = Nothing
                    mySqlCmd = Nothing
                    mySqlConn.Close()

                Catch mySqlEx As MySqlException

                    ' Only administrators get the extra event log entry. The error database
                    ' entry below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(mySqlEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(mySqlEx)

                    ' Roll back before closing the connection, so the partial deletes are
                    ' undone rather than left to the provider's close behaviour.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing
                    mySqlConn.Close()

                    Throw mySqlEx

                Catch excpGeneral As Exception

                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    mySqlConn.Close()

                    Throw excpGeneral

                End Try

            Case "SQLEXPRESS"

                Dim strConnectionString As String
                Dim sqlConn As SqlConnection
                Dim sqlTrans As SqlTransaction = Nothing
                Dim sqlCmd As New SqlCommand

                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlConn = New SqlConnection(strConnectionString)

                Try

                    sqlConn.Open()
                    ' Same ordering and rollback rules as the MySQL branch.
                    sqlTrans = sqlConn.BeginTransaction

                    ' Delete the Messages.
                    Dim objTradeNetMessage As ITradeNetMessage = New TradeNetMessageDC

                    objTradeNetMessage.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    ' Delete the Certificate Of Origin Details.
                    Dim objHeader As IHeader = New HeaderDC

                    objHeader.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    Dim objHeaderRemarks As IHeaderRemarks = New HeaderRemarksDC

                    objHeaderRemarks.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim factory1 As ICertificate = New CertificateDC
                    factory1.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    factory1 = Nothing
                    Dim factory2 As ICertificateDetails = New CertificateDetailsDC
                    factory2.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    factory2 = Nothing

                    Dim objTransport As ITransport = New TransportDC

                    objTransport.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty = New PartyDC

                    objParty.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef = New SupportingDocRefDC

                    objSupportingDocRef.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing

                    ' Invoices are deleted after supporting document references and before
                    ' items.
                    Dim objInvoice As IInvoice = New InvoiceDC

                    objInvoice.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objInvoice = Nothing

                    Dim objItem As IItem = New ItemDC

                    objItem.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary = New SummaryDC

                    objSummary.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    ' The Commit call must stay after the summary delete, so the summary is
                    ' removed in the same unit as the rows above it.
                    sqlTrans.Commit()
                    sqlTrans = Nothing
                    sqlCmd = Nothing
                    sqlConn.Close()

                Catch sqlEx As SqlException

                    mstrErrorMessage = ""

                    ' The SQL Server error number is turned into a configured user message.
                    ' For example, error 547 is looked up as the text "547" under
                    ' "SQLEXPRESS".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    ' A blank lookup result means no message is configured for that number, so
                    ' a generic text is shown instead.
                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.",
                                        "Delete Certificate Of Origin")
                    Else

                        MessageBox.Show("Certificate Of Origin - " + mstrErrorMessage,
                                        "Delete Certificate Of Origin")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)

                    ' The user sees the message box before the rollback runs. The exception
                    ' still reaches the caller after the rollback.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConn.Close()

                    Throw sqlEx

                Catch exGeneral As Exception

                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    sqlConn.Close()

                    Throw exGeneral

                End Try

            Case "SQLite"

                Dim strConnectionString As String
                Dim sqliteConn As SQLiteConnection
                Dim sqliteTrans As SQLiteTransaction = Nothing
                Dim sqliteCmd As New SQLiteCommand

                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqliteConn = New SQLiteConnection(strConnectionString)

                Try

                    sqliteConn.Open()
                    ' Same ordering and rollback rules as the other branches.
                    sqliteTrans = sqliteConn.BeginTransaction

                    ' Delete the Messages.
                    Dim objTradeNetMessage As ITradeNetMessage = New TradeNetMessageDC

                    objTradeNetMessage.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    ' Delete the Certificate Of Origin Details.
                    Dim objHeader As IHeader = New HeaderDC

                    objHeader.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    Dim objHeaderRemarks As IHeaderRemarks = New HeaderRemarksDC

                    objHeaderRemarks.DeleteRecords(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim factory1 As ICertificate = New CertificateDC
                    factory1.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    factory1 = Nothing
                    Dim factory2 As ICertificateDetails = New CertificateDetailsDC
                    factory2.DeleteRecords(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    factory2 = Nothing

                    Dim objTransport As ITransport = New TransportDC

                    objTransport.DeleteRecords(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty = New PartyDC

                    objParty.DeleteRecords(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef = New SupportingDocRefDC

                    objSupportingDocRef.DeleteRecords(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing

                    Dim objInvoice As IInvoice = New InvoiceDC

                    objInvoice.DeleteRecords(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objInvoice = Nothing

                    Dim objItem As IItem = New ItemDC

                    objItem.DeleteRecords(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary = New SummaryDC

                    objSummary.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    sqliteTrans.Commit()
                    sqliteTrans = Nothing
                    sqliteCmd = Nothing
                    sqliteConn.Close()

                Catch sqliteEx As SQLiteException

                    ' SQLite errors show the provider's own message text, with no lookup by
                    ' error number.
                    MessageBox.Show("Certificate Of Origin - " + sqliteEx.Message,
                                    "Delete Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqliteEx)

                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()

                    Throw sqliteEx

                Catch excpGeneral As Exception

                    ' As in the other branches, general failures are rolled back and rethrown
                    ' without a message or a log entry.
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing

                    sqliteConn.Close()

                    Throw excpGeneral

                End Try

            ' Any other configured value deletes nothing and raises no exception, so the
            ' caller cannot tell this case apart from a successful delete.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#End Region

#Region " Load "

    ''' <summary>
    ''' Loads the whole declaration by the three keys, each section through its own data class.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structCertificateOfOrigin Implements ICertificateOfOrigin.Load
        Return Load(strJobNumber, strCRNumber, strUserID, Nothing)
    End Function

    ''' <summary>
    ''' Same, with the message and the header also selected by message type.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structCertificateOfOrigin Implements ICertificateOfOrigin.Load
        Dim sCertificateOfOrigin As New QuareVel.Shared.Structures.structCertificateOfOrigin
        With sCertificateOfOrigin
            .TradeNetMessage = DeclarationSections.TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType)
            .Header = DeclarationSections.Header(strJobNumber, strCRNumber, strUserID, strMessageType)
            .HeaderRemarks = DeclarationSections.HeaderRemarks(strJobNumber, strCRNumber, strUserID)
            .Certificate = DeclarationSections.Certificate(strJobNumber, strCRNumber, strUserID)
            .Transports = DeclarationSections.Transports(strJobNumber, strCRNumber, strUserID)
            .Parties = DeclarationSections.Parties(strJobNumber, strCRNumber, strUserID)
            .SupportingDocumentReferences = DeclarationSections.SupportingDocumentReferences(strJobNumber, strCRNumber, strUserID)
            .Items = DeclarationSections.Items(strJobNumber, strCRNumber, strUserID)
            .Summary = DeclarationSections.Summary(strJobNumber, strCRNumber, strUserID)
        End With
        Return sCertificateOfOrigin
    End Function

#End Region

End Class
