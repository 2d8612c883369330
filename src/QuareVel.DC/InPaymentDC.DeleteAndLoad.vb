Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports QuareVel.Shared.Interfaces
Partial Public Class InPaymentDC
    Inherits MarshalByRefObject
    Implements IInPayment

#Region "Interface Implementation"


#Region "Interface Implementation"

    ''' <summary>
    ''' Deletes every record for one job and CR number inside a single transaction, so either all of
    ''' them go or none do. An unrecognised database type shows a message and returns without
    ''' deleting anything and without throwing, so the caller cannot tell it apart from success.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IInPayment.Delete
        ' The configured database type picks the branch; each branch repeats the same delete
        ' sequence with its own provider's classes.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New MySqlConnection(strConnString)
                Dim trn As MySqlTransaction = Nothing
                Dim cmd As New MySqlCommand
                Try
                    conn.Open()
                    ' Every delete below takes this transaction, so they all run on this one
                    ' connection and nothing is kept until Commit.
                    trn = conn.BeginTransaction()


                    Dim objTradeNetMessageDc As ITradeNetMessage = New TradeNetMessageDC
                    ' Only the message and header deletes take the message type; the other deletes
                    ' match on job number, CR number and user alone.
                    objTradeNetMessageDc.Delete(trn, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDc = Nothing

                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(trn, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing

                    Dim objHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarksDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksDC = Nothing

                    Dim objCargoDC As ICargo = New CargoDC
                    objCargoDC.Delete(trn, strJobNumber, strCRNumber, strUserID)
                    objCargoDC = Nothing

                    Dim objCargoTransportEquipmentDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentDC = Nothing

                    Dim objTransportDC As ITransport = New TransportDC
                    objTransportDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objTransportDC = Nothing

                    Dim objPartyDC As IParty = New PartyDC
                    objPartyDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objPartyDC = Nothing

                    Dim objLicenceDC As ILicence = New LicenceDC
                    objLicenceDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objLicenceDC = Nothing

                    Dim objSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefDC = Nothing

                    Dim objInvoiceDC As IInvoice = New InvoiceDC
                    objInvoiceDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objInvoiceDC = Nothing

                    Dim objItemDC As IItem = New ItemDC
                    objItemDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objItemDC = Nothing

                    Dim objSummaryDC As ISummary = New SummaryDC
                    objSummaryDC.Delete(trn, strJobNumber, strCRNumber, strUserID)
                    objSummaryDC = Nothing

                    ' Reached only if every delete above returned without throwing.
                    trn.Commit()
                    trn = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch ex As MySqlException
                    ' Administrators also get the exception event logged; every user's error goes
                    ' to the error database.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    ' Undoes every delete already made in this call before the error is passed on
                    ' to the caller.
                    If trn IsNot Nothing Then trn.Rollback()
                    trn = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trn IsNot Nothing Then trn.Rollback()
                    trn = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SqlConnection(strConnString)
                Dim trn As SqlTransaction = Nothing
                Dim cmd As New SqlCommand
                Try
                    conn.Open()
                    trn = conn.BeginTransaction()


                    Dim objTradeNetMessageDc As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDc.Delete(trn, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDc = Nothing

                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(trn, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing

                    Dim objHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarksDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksDC = Nothing

                    ' Only the SQLEXPRESS and SQLite branches delete header customs procedure
                    ' codes.
                    Dim objHeaderCustomsProcedureCodeDC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCodeDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCodeDC = Nothing

                    Dim objCargoDC As ICargo = New CargoDC
                    objCargoDC.Delete(trn, strJobNumber, strCRNumber, strUserID)
                    objCargoDC = Nothing

                    Dim objCargoTransportEquipmentDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentDC = Nothing

                    Dim objTransportDC As ITransport = New TransportDC
                    objTransportDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objTransportDC = Nothing

                    Dim objPartyDC As IParty = New PartyDC
                    objPartyDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objPartyDC = Nothing

                    Dim objLicenceDC As ILicence = New LicenceDC
                    objLicenceDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objLicenceDC = Nothing

                    Dim objSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefDC = Nothing

                    Dim objInvoiceDC As IInvoice = New InvoiceDC
                    objInvoiceDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objInvoiceDC = Nothing

                    Dim objItemDC As IItem = New ItemDC
                    objItemDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objItemDC = Nothing

                    Dim objSummaryDC As ISummary = New SummaryDC
                    objSummaryDC.Delete(trn, strJobNumber, strCRNumber, strUserID)
                    objSummaryDC = Nothing


                    trn.Commit()
                    trn = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' Looks up a user-facing text for the SQL Server error number.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    ' A blank or whitespace-only lookup result falls back to the generic message
                    ' below.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The dialog is modal and comes before the rollback, so the transaction
                        ' stays open until the user dismisses it.
                        MessageBox.Show("In Payment" & " - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment" & " - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    If trn IsNot Nothing Then trn.Rollback()
                    trn = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trn IsNot Nothing Then trn.Rollback()
                    trn = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim trn As SQLite.SQLiteTransaction = Nothing
                Dim cmd As New SQLite.SQLiteCommand
                Try
                    conn.Open()
                    trn = conn.BeginTransaction()
                    Dim objTradeNetMessageDc As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDc.Delete(trn, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDc = Nothing

                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(trn, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing

                    Dim objHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarksDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksDC = Nothing

                    Dim objHeaderCustomsProcedureCodeDC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCodeDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCodeDC = Nothing

                    Dim objCargoDC As ICargo = New CargoDC
                    objCargoDC.Delete(trn, strJobNumber, strCRNumber, strUserID)
                    objCargoDC = Nothing

                    Dim objCargoTransportEquipmentDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentDC = Nothing

                    Dim objTransportDC As ITransport = New TransportDC
                    objTransportDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objTransportDC = Nothing

                    Dim objPartyDC As IParty = New PartyDC
                    objPartyDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objPartyDC = Nothing

                    Dim objLicenceDC As ILicence = New LicenceDC
                    objLicenceDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objLicenceDC = Nothing

                    Dim objSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefDC = Nothing

                    Dim objInvoiceDC As IInvoice = New InvoiceDC
                    objInvoiceDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objInvoiceDC = Nothing

                    Dim objItemDC As IItem = New ItemDC
                    objItemDC.DeleteRecords(trn, strJobNumber, strCRNumber, strUserID)
                    objItemDC = Nothing

                    Dim objSummaryDC As ISummary = New SummaryDC
                    objSummaryDC.Delete(trn, strJobNumber, strCRNumber, strUserID)
                    objSummaryDC = Nothing


                    trn.Commit()
                    trn = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text rather than a looked-up
                    ' one.
                    MessageBox.Show("In Payment" & " - " & ex.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    If trn IsNot Nothing Then trn.Rollback()
                    trn = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trn IsNot Nothing Then trn.Rollback()
                    trn = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                ' Reached for any database type other than MySQL, SQLEXPRESS or SQLite.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

#End Region

#Region " Load "

    ''' <summary>
    ''' Loads the whole declaration by the three keys, each section through its own data class.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structInPayment Implements IInPayment.Load
        Return Load(strJobNumber, strCRNumber, strUserID, Nothing)
    End Function

    ''' <summary>
    ''' Same, with the message and the header also selected by message type.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structInPayment Implements IInPayment.Load
        Dim sInPayment As New QuareVel.Shared.Structures.structInPayment
        With sInPayment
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
            .Invoices = DeclarationSections.Invoices(strJobNumber, strCRNumber, strUserID)
            .Items = DeclarationSections.Items(strJobNumber, strCRNumber, strUserID)
            .Summary = DeclarationSections.Summary(strJobNumber, strCRNumber, strUserID)
        End With
        Return sInPayment
    End Function

#End Region

End Class
