Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.ProcedureNumbers
Imports TradEConnectDC
Imports System
Imports System.Object
Imports System.Data.OleDb
Imports System.Exception
Imports System.Windows.Forms
Imports Business.Collections.Base
Imports MySql.Data.MySqlClient
Imports System.Xml.XPath

Partial Public Class TranshipmentMovementDC
    Inherits System.MarshalByRefObject
    Implements ITranshipmentMovement

#Region " Data Members "
#End Region

    ''' <summary>
    ''' Removes one transhipment movement job from every table that holds its data. The rows
    ''' are found by job number, CR number and user ID, and the message type is passed only
    ''' to the TradeNetMessage and Header deletes. The steps run in the same order for each
    ''' database type, and any database error is rethrown after rollback.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal strMessageType As String) Implements ITranshipmentMovement.Delete
        ' The database type read here picks the provider, and the same value is used to
        ' get the connection string and the error text. Only "MySQL", "SQLEXPRESS" and
        ' "SQLite" lead to a delete.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDBType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn_MySql As New MySqlConnection(strConnection)
                Dim tran As MySqlTransaction = Nothing
                Dim cmd_MyData As New MySqlCommand
                Try
                    conn_MySql.Open()
                    tran = conn_MySql.BeginTransaction
                    '
                    ' delete the TradeNetMessage table record for the specified job number
                    '
                    Dim tradeNetMessage1 As ITradeNetMessage = New TradeNetMessageDC()
                    ' Every DC call is handed the same transaction, so all deletes run on
                    ' this one connection and are committed or rolled back together. A
                    ' failure in any step undoes the earlier steps of this job.
                    tradeNetMessage1.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    tradeNetMessage1 = Nothing
                    '
                    ' delete the Header table record for the specified job number
                    '
                    Dim header1 As IHeader = New HeaderDC()
                    header1.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    header1 = Nothing
                    '
                    ' delete the HeaderRemarks table record for the specified job number
                    '
                    Dim headerRemarks1 As IHeaderRemarks = New HeaderRemarksDC()
                    headerRemarks1.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    headerRemarks1 = Nothing
                    '
                    ' delete the Cargo table record for the specified job number
                    '
                    Dim cargo1 As ICargo = New CargoDC()
                    cargo1.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    cargo1 = Nothing
                    '
                    ' delete the CargoTransportEquipment table records for the specified job number
                    '
                    Dim cargoTE1 As ICargoTransportEquipment = New CargoTransportEquipmentDC()
                    cargoTE1.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    cargoTE1 = Nothing
                    '
                    ' delete the Transport table record for the specified job number
                    '
                    Dim Transport1 As ITransport = New TransportDC()
                    Transport1.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    Transport1 = Nothing
                    '
                    ' delete the Party table record for the specified job number
                    '
                    Dim party1 As IParty = New PartyDC()
                    party1.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    party1 = Nothing
                    '
                    ' delete the Licence table record for the specified job number
                    '
                    Dim licence1 As ILicence = New LicenceDC()
                    licence1.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    licence1 = Nothing
                    '
                    ' delete the SupportingDocRef table record for the specified job number
                    '
                    Dim supportingDocRef1 As ISupportingDocRef = New SupportingDocRefDC()
                    supportingDocRef1.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    supportingDocRef1 = Nothing
                    '
                    ' delete the Item table records for the specified job number
                    '
                    Dim item1 As IItem = New ItemDC()
                    item1.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    item1 = Nothing
                    '
                    ' delete the Summary table record for the specified job number
                    '
                    Dim summary1 As ISummary = New SummaryDC()
                    summary1.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    summary1 = Nothing

                    ' Commit is reached only when every delete above returned without
                    ' throwing. A job with no rows in some table still commits, as long as
                    ' the call for that table does not throw.
                    tran.Commit()
                    ' Clearing tran right after Commit means that if Close then throws,
                    ' the catch blocks see Nothing and do not try to roll back a
                    ' transaction that has already been committed.
                    tran = Nothing
                    cmd_MyData = Nothing
                    conn_MySql.Close()
                Catch myException As MySqlException
                    ' Administrator users also get an event log entry. The error database
                    ' entry below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                    ' tran is still Nothing when Open or BeginTransaction failed, so there
                    ' is nothing to roll back and only the connection is closed before
                    ' rethrowing.
                    If tran IsNot Nothing Then
                        tran.Rollback()
                    End If
                    tran = Nothing
                    conn_MySql.Close()
                    Throw (myException)
                Catch myException As Exception
                    If tran IsNot Nothing Then
                        tran.Rollback()
                    End If
                    tran = Nothing
                    conn_MySql.Close()
                    Throw (myException)
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn_Sql As New SqlClient.SqlConnection(strConnection)
                Dim tran As SqlClient.SqlTransaction = Nothing
                Dim cmd_Data As New SqlClient.SqlCommand
                Try
                    conn_Sql.Open()
                    tran = conn_Sql.BeginTransaction
                    '
                    ' delete the TradeNetMessage table record for the specified job number
                    '
                    Dim tradeNetMessage2 As ITradeNetMessage = New TradeNetMessageDC()
                    tradeNetMessage2.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    tradeNetMessage2 = Nothing
                    '
                    ' delete the Header table record for the specified job number
                    '
                    Dim header2 As IHeader = New HeaderDC()
                    header2.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    header2 = Nothing
                    '
                    ' delete the HeaderRemarks table record for the specified job number
                    '
                    Dim headerRemarks2 As IHeaderRemarks = New HeaderRemarksDC()
                    headerRemarks2.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    headerRemarks2 = Nothing
                    '
                    ' delete the HeaderCustomsProcedureCode table record for the specified job number
                    '
                    Dim headerCustomsProcedureCode As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC()
                    headerCustomsProcedureCode.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    headerCustomsProcedureCode = Nothing
                    '
                    ' delete the Cargo table record for the specified job number
                    '
                    Dim cargo2 As ICargo = New CargoDC()
                    cargo2.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    cargo2 = Nothing
                    '
                    ' delete the CargoTransportEquipment table records for the specified job number
                    '
                    Dim cargoTE2 As ICargoTransportEquipment = New CargoTransportEquipmentDC()
                    cargoTE2.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    cargoTE2 = Nothing
                    '
                    ' delete the Transport table record for the specified job number
                    '
                    Dim Transport2 As ITransport = New TransportDC()
                    Transport2.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    Transport2 = Nothing
                    '
                    ' delete the Party table record for the specified job number
                    '
                    Dim party2 As IParty = New PartyDC()
                    party2.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    party2 = Nothing
                    '
                    ' delete the Licence table record for the specified job number
                    '
                    Dim licence2 As ILicence = New LicenceDC()
                    licence2.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    licence2 = Nothing
                    '
                    ' delete the SupportingDocRef table record for the specified job number
                    '
                    Dim supportingDocRef2 As ISupportingDocRef = New SupportingDocRefDC()
                    supportingDocRef2.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    supportingDocRef2 = Nothing
                    '
                    ' delete the Item table records for the specified job number
                    '
                    Dim item2 As IItem = New ItemDC()
                    item2.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    item2 = Nothing
                    '
                    ' delete the Summary table record for the specified job number
                    '
                    Dim summary2 As ISummary = New SummaryDC()
                    summary2.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    summary2 = Nothing

                    tran.Commit()
                    tran = Nothing
                    cmd_Data = Nothing
                    conn_Sql.Close()
                Catch myException As System.Data.SqlClient.SqlException
                    ' This is the shared field of the instance, so it holds the text of
                    ' the latest SQL Server error, and it is reset before each lookup.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up under this database type to
                    ' get a user-facing message. An empty or whitespace-only result falls
                    ' back to the generic text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, CStr(myException.Number))
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The dialog is shown before logging and rollback, so those steps
                        ' wait until the user closes it.
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Delete Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Delete Transhipment Movement")
                    End If

                    ' The extra event log entry is written only when the current Windows
                    ' user is an administrator. ErrorDatabase.LogException below runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                    If tran IsNot Nothing Then
                        tran.Rollback()
                    End If
                    tran = Nothing
                    conn_Sql.Close()
                    Throw (myException)
                Catch myException As Exception
                    If tran IsNot Nothing Then
                        tran.Rollback()
                    End If
                    tran = Nothing
                    conn_Sql.Close()
                    Throw (myException)
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn_SQLite As New SQLite.SQLiteConnection(strConnection)
                Dim tran As SQLite.SQLiteTransaction = Nothing
                Dim cmd_SQLiteData As New SQLite.SQLiteCommand
                Try
                    conn_SQLite.Open()
                    tran = conn_SQLite.BeginTransaction
                    '
                    ' delete the TradeNetMessage table record for the specified job number
                    '
                    Dim tradeNetMessage5 As ITradeNetMessage = New TradeNetMessageDC()
                    tradeNetMessage5.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    tradeNetMessage5 = Nothing
                    '
                    ' delete the Header table record for the specified job number
                    '
                    Dim header5 As IHeader = New HeaderDC()
                    header5.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    header5 = Nothing
                    '
                    ' delete the HeaderRemarks table record for the specified job number
                    '
                    Dim headerRemarks5 As IHeaderRemarks = New HeaderRemarksDC()
                    headerRemarks5.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    headerRemarks5 = Nothing
                    '
                    ' delete the HeaderCustomsProcedureCode table record for the specified job number
                    '
                    Dim headerCustomsProcedureCode As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC()
                    headerCustomsProcedureCode.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    headerCustomsProcedureCode = Nothing
                    '
                    ' delete the Cargo table record for the specified job number
                    '
                    Dim cargo5 As ICargo = New CargoDC()
                    cargo5.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    cargo5 = Nothing
                    '
                    ' delete the CargoTransportEquipment table records for the specified job number
                    '
                    Dim cargoTE5 As ICargoTransportEquipment = New CargoTransportEquipmentDC()
                    cargoTE5.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    cargoTE5 = Nothing
                    '
                    ' delete the Transport table record for the specified job number
                    '
                    Dim Transport5 As ITransport = New TransportDC()
                    Transport5.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    Transport5 = Nothing
                    '
                    ' delete the Party table record for the specified job number
                    '
                    Dim party5 As IParty = New PartyDC()
                    party5.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    party5 = Nothing
                    '
                    ' delete the Licence table record for the specified job number
                    '
                    Dim licence5 As ILicence = New LicenceDC()
                    licence5.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    licence5 = Nothing
                    '
                    ' delete the SupportingDocRef table record for the specified job number
                    '
                    Dim supportingDocRef5 As ISupportingDocRef = New SupportingDocRefDC()
                    supportingDocRef5.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    supportingDocRef5 = Nothing
                    '
                    ' delete the Item table records for the specified job number
                    '
                    Dim item5 As IItem = New ItemDC()
                    item5.DeleteRecords(tran, strJobNumber, strCRNumber, strUserID)
                    item5 = Nothing
                    '
                    ' delete the Summary table record for the specified job number
                    '
                    Dim summary5 As ISummary = New SummaryDC()
                    summary5.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    summary5 = Nothing

                    ' This branch uses the same rules as the other two: commit once, clear
                    ' tran, then close. After a commit, no rollback is tried.
                    tran.Commit()
                    tran = Nothing
                    cmd_SQLiteData = Nothing
                    conn_SQLite.Close()
                Catch myException As SQLite.SQLiteException
                    ' SQLite errors have no lookup table here, so the provider's own
                    ' message is shown as it stands.
                    MessageBox.Show("Transhipment Movement - " & myException.Message, "Delete Transhipment Movement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                    If tran IsNot Nothing Then
                        tran.Rollback()
                    End If
                    tran = Nothing
                    conn_SQLite.Close()
                    Throw (myException)
                Catch myException As Exception
                    If tran IsNot Nothing Then
                        tran.Rollback()
                    End If
                    tran = Nothing
                    conn_SQLite.Close()
                    Throw (myException)
                End Try
            ' For an unknown database type only a prompt is shown. Nothing is deleted and
            ' no exception reaches the caller, so the caller cannot tell this case apart
            ' from a successful delete.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#Region " Load "

    ''' <summary>
    ''' Loads the whole declaration by the three keys, each section through its own data class.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structTranshipmentMovement Implements ITranshipmentMovement.Load
        Return Load(strJobNumber, strCRNumber, strUserID, Nothing)
    End Function

    ''' <summary>
    ''' Same, with the message and the header also selected by message type.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structTranshipmentMovement Implements ITranshipmentMovement.Load
        Dim sTranshipmentMovement As New QuareVel.Shared.Structures.structTranshipmentMovement
        With sTranshipmentMovement
            .TradeNetMessage = DeclarationSections.TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType)
            .Header = DeclarationSections.Header(strJobNumber, strCRNumber, strUserID, strMessageType)
            .HeaderRemarks = DeclarationSections.HeaderRemarks(strJobNumber, strCRNumber, strUserID)
            .HeaderCustomsProcedureCode = DeclarationSections.HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID)
            .Cargo = DeclarationSections.Cargo(strJobNumber, strCRNumber, strUserID)
            .CargoTransportEquipments = DeclarationSections.CargoTransportEquipments(strJobNumber, strCRNumber, strUserID)
            .Transports = DeclarationSections.Transports(strJobNumber, strCRNumber, strUserID)
            .Parties = DeclarationSections.Parties(strJobNumber, strCRNumber, strUserID)
            .Licences = DeclarationSections.Licences(strJobNumber, strCRNumber, strUserID)
            .SupportingDocumentReferences = DeclarationSections.SupportingDocumentReferences(strJobNumber, strCRNumber, strUserID)
            .Items = DeclarationSections.Items(strJobNumber, strCRNumber, strUserID)
            .Summary = DeclarationSections.Summary(strJobNumber, strCRNumber, strUserID)
        End With
        Return sTranshipmentMovement
    End Function

#End Region

End Class
