Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class TranshipmentMovementDC
    Inherits MarshalByRefObject
    Implements ITranshipmentMovement

#Region "Methods"


#Region "Update"
    ''' <summary>
    ''' Replaces the stored transhipment movement for one job, identified by job number, CR number
    ''' and user ID, with the parts in the given structure. All of it happens in one database
    ''' transaction. Database errors are logged and rethrown after rollback. The ByRef arguments are
    ''' only read here, so the caller's values come back unchanged.
    ''' </summary>
    Public Sub Update(ByVal sTranshipmentMovement As structTranshipmentMovement,
                      ByRef strJobNumber As String, ByRef strCRNumber As String,
                      ByRef strUserID As String, ByRef strMessageType As String) Implements ITranshipmentMovement.Update

        Dim DatabaseType As String
        DatabaseType = CalnoRixRegReader.getDatabaseType

        ' The parts are kept on the instance so the save loops below read them from Me. The
        ' structure argument is not used after this block.
        Me.TradeNetMessage = sTranshipmentMovement.TradeNetMessage
        Me.Header = sTranshipmentMovement.Header
        Me.HeaderRemarks = sTranshipmentMovement.HeaderRemarks
        Me.HeaderCustomsProcedureCode = sTranshipmentMovement.HeaderCustomsProcedureCode
        Me.Cargo = sTranshipmentMovement.Cargo
        Me.CargoTransportEquipments = sTranshipmentMovement.CargoTransportEquipments
        Me.Transports = sTranshipmentMovement.Transports
        Me.Parties = sTranshipmentMovement.Parties
        Me.Licences = sTranshipmentMovement.Licences
        Me.SupportingDocumentReferences = sTranshipmentMovement.SupportingDocumentReferences
        Me.Items = sTranshipmentMovement.Items
        Me.Summary = sTranshipmentMovement.Summary

        ' The configured database type must be exactly "MySQL", "SQLEXPRESS" or "SQLite". Any
        ' other value writes nothing, shows a configuration prompt and returns normally, so the
        ' caller gets no exception.
        Select Case DatabaseType
            Case "MySQL"

                'create connection
                Dim connString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim sqlConnection1 As New MySql.Data.MySqlClient.MySqlConnection(connString)

                Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim dbCommand As New MySql.Data.MySqlClient.MySqlCommand()

                Try
                    'open connection
                    sqlConnection1.Open()
                    dbTransaction = sqlConnection1.BeginTransaction

                    'delete records
                    Dim oTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    ' Only the message and header deletes also take the message type. Every other
                    ' part is deleted by job number, CR number and user ID alone.
                    oTradeNetMessageDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing

                    Dim oHeaderDC As IHeader = New HeaderDC
                    oHeaderDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing

                    Dim oHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing

                    Dim oCargoDC As ICargo = New CargoDC
                    oCargoDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oCargoDC = Nothing

                    Dim oCargoTransportEquipmentDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    oCargoTransportEquipmentDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oCargoTransportEquipmentDC = Nothing

                    Dim oTransportDC As ITransport = New TransportDC
                    oTransportDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing

                    Dim oPartyDC As IParty = New PartyDC
                    oPartyDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing

                    Dim oLicenceDC As ILicence = New LicenceDC
                    oLicenceDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oLicenceDC = Nothing

                    Dim oSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing

                    Dim oItemDC As IItem = New ItemDC
                    oItemDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing

                    Dim oSummaryDC As ISummary = New SummaryDC
                    ' Delete and DeleteRecords must run on this open transaction. Running them
                    ' outside it would leave the removal in place when a later save fails and the
                    ' rest is rolled back.
                    oSummaryDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing

                    'save
                    oTradeNetMessageDC = New TradeNetMessageDC
                    oTradeNetMessageDC.Save(dbTransaction, Me.TradeNetMessage)
                    oTradeNetMessageDC = Nothing

                    oHeaderDC = New HeaderDC
                    oHeaderDC.Save(dbTransaction, Me.Header)
                    oHeaderDC = Nothing

                    Dim iRecords As Integer
                    ' Each list part must be an array, even if empty. An empty array writes
                    ' nothing. A list set to Nothing throws on Length, which sends control to the
                    ' catch blocks and rolls back the whole save.
                    For iRecords = 0 To Me.HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New HeaderRemarksDC
                        oHeaderRemarksDC.Save(dbTransaction, Me.HeaderRemarks(iRecords))
                        oHeaderRemarksDC = Nothing
                    Next

                    oCargoDC = New CargoDC
                    oCargoDC.Save(dbTransaction, Me.Cargo)
                    oCargoDC = Nothing

                    For iRecords = 0 To Me.CargoTransportEquipments.Length - 1
                        oCargoTransportEquipmentDC = New CargoTransportEquipmentDC
                        oCargoTransportEquipmentDC.Save(dbTransaction, Me.CargoTransportEquipments(iRecords))
                        oCargoTransportEquipmentDC = Nothing
                    Next

                    For iRecords = 0 To Me.Transports.Length - 1
                        oTransportDC = New TransportDC
                        oTransportDC.Save(dbTransaction, Me.Transports(iRecords))
                        oTransportDC = Nothing
                    Next

                    For iRecords = 0 To Me.Parties.Length - 1
                        oPartyDC = New PartyDC
                        oPartyDC.Save(dbTransaction, Me.Parties(iRecords))
                        oPartyDC = Nothing
                    Next

                    For iRecords = 0 To Me.Licences.Length - 1
                        oLicenceDC = New LicenceDC
                        oLicenceDC.Save(dbTransaction, Me.Licences(iRecords))
                        oLicenceDC = Nothing
                    Next

                    For iRecords = 0 To Me.SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New SupportingDocRefDC
                        oSupportingDocRefDC.Save(dbTransaction, Me.SupportingDocumentReferences(iRecords))
                        oSupportingDocRefDC = Nothing
                    Next

                    For iRecords = 0 To Me.Items.Length - 1
                        oItemDC = New ItemDC
                        oItemDC.Save(dbTransaction, Me.Items(iRecords))
                        oItemDC = Nothing
                    Next

                    oSummaryDC = New SummaryDC
                    oSummaryDC.Save(dbTransaction, Me.Summary)
                    oSummaryDC = Nothing

                    ' The transaction is committed only after every part, including the summary,
                    ' has been saved. Nothing from this call is visible to other connections
                    ' before this point.
                    dbTransaction.Commit()
                    dbTransaction = Nothing
                    dbCommand = Nothing

                    sqlConnection1.Close()

                Catch sqlEx As MySql.Data.MySqlClient.MySqlException
                    ' The extra exception event log is written only for a user in the Windows
                    ' Administrator role. ErrorDatabase.LogException on the next line runs for
                    ' every MySQL error.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx) 'log for administrator
                    End If
                    ' This branch logs the MySQL error and rethrows it without showing a message
                    ' box, so the caller is responsible for telling the user.
                    ErrorDatabase.LogException(sqlEx)
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbTransaction = Nothing
                    sqlConnection1.Close()
                    Throw sqlEx
                Catch ex As Exception
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbTransaction = Nothing
                    sqlConnection1.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                'create connection
                Dim connString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim sqlConnection1 As New SqlClient.SqlConnection(connString)

                ' The transaction stays Nothing until BeginTransaction succeeds. The catch blocks
                ' roll it back and close the connection before rethrowing.
                Dim dbTransaction As SqlClient.SqlTransaction = Nothing
                Dim dbCommand As New SqlClient.SqlCommand

                Try
                    'open connection
                    sqlConnection1.Open()
                    dbTransaction = sqlConnection1.BeginTransaction

                    'delete records

                    Dim oTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    oTradeNetMessageDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing

                    Dim oHeaderDC As IHeader = New HeaderDC
                    oHeaderDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing

                    Dim oHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing

                    ' The SQL Server and SQLite branches also delete and save header customs
                    ' procedure codes, which sit between the remarks and the cargo in both the
                    ' delete and save order.
                    Dim oHeaderCustomsProcedureCodeDC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    oHeaderCustomsProcedureCodeDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderCustomsProcedureCodeDC = Nothing

                    Dim oCargoDC As ICargo = New CargoDC
                    oCargoDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oCargoDC = Nothing

                    Dim oCargoTransportEquipmentDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    oCargoTransportEquipmentDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oCargoTransportEquipmentDC = Nothing

                    Dim oTransportDC As ITransport = New TransportDC
                    oTransportDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing

                    Dim oPartyDC As IParty = New PartyDC
                    oPartyDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing

                    Dim oLicenceDC As ILicence = New LicenceDC
                    oLicenceDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oLicenceDC = Nothing

                    Dim oSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing

                    Dim oItemDC As IItem = New ItemDC
                    oItemDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing

                    Dim oSummaryDC As ISummary = New SummaryDC
                    oSummaryDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing

                    'save

                    oTradeNetMessageDC = New TradeNetMessageDC
                    oTradeNetMessageDC.Save(dbTransaction, Me.TradeNetMessage)
                    oTradeNetMessageDC = Nothing

                    oHeaderDC = New HeaderDC
                    oHeaderDC.Save(dbTransaction, Me.Header)
                    oHeaderDC = Nothing

                    Dim iRecords As Integer
                    For iRecords = 0 To Me.HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New HeaderRemarksDC
                        ' A remark is written only when job number, CR number and user ID are all
                        ' present and non-empty. Otherwise it is left out silently, with no error
                        ' and no rollback. The same filter is used for customs procedure codes,
                        ' licences and supporting document references in this branch and the
                        ' SQLite branch.
                        If Me.HeaderRemarks(iRecords).JobNumber Is Nothing Or Me.HeaderRemarks(iRecords).CRNumber Is Nothing Or Me.HeaderRemarks(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.HeaderRemarks(iRecords).JobNumber = "" Or Me.HeaderRemarks(iRecords).CRNumber = "" Or Me.HeaderRemarks(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            ' A zero sequence number is replaced by the array position plus one,
                            ' so the element at index 2 is stored as 3. Skipped entries still use
                            ' up their index, so if index 0 is skipped the next saved entry
                            ' becomes 2, not 1. A non-zero number is kept as given, even if it
                            ' repeats another entry's number.
                            If Me.HeaderRemarks(iRecords).SequenceNumber = 0 Then
                                Me.HeaderRemarks(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oHeaderRemarksDC.Save(dbTransaction, Me.HeaderRemarks(iRecords))
                            oHeaderRemarksDC = Nothing
                        End If
                    Next

                    For iRecords = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        oHeaderCustomsProcedureCodeDC = New HeaderCustomsProcedureCodeDC
                        If Me.HeaderCustomsProcedureCode(iRecords).JobNumber Is Nothing Or Me.HeaderCustomsProcedureCode(iRecords).CRNumber Is Nothing Or Me.HeaderCustomsProcedureCode(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.HeaderCustomsProcedureCode(iRecords).JobNumber = "" Or Me.HeaderCustomsProcedureCode(iRecords).CRNumber = "" Or Me.HeaderCustomsProcedureCode(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.HeaderCustomsProcedureCode(iRecords).SequenceNumber = 0 Then
                                Me.HeaderCustomsProcedureCode(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oHeaderCustomsProcedureCodeDC.Save(dbTransaction, Me.HeaderCustomsProcedureCode(iRecords))
                            oHeaderCustomsProcedureCodeDC = Nothing
                        End If
                    Next

                    oCargoDC = New CargoDC
                    oCargoDC.Save(dbTransaction, Me.Cargo)
                    oCargoDC = Nothing

                    For iRecords = 0 To Me.CargoTransportEquipments.Length - 1
                        oCargoTransportEquipmentDC = New CargoTransportEquipmentDC
                        oCargoTransportEquipmentDC.Save(dbTransaction, Me.CargoTransportEquipments(iRecords))
                        oCargoTransportEquipmentDC = Nothing
                    Next

                    For iRecords = 0 To Me.Transports.Length - 1
                        oTransportDC = New TransportDC
                        oTransportDC.Save(dbTransaction, Me.Transports(iRecords))
                        oTransportDC = Nothing
                    Next

                    For iRecords = 0 To Me.Parties.Length - 1
                        oPartyDC = New PartyDC
                        oPartyDC.Save(dbTransaction, Me.Parties(iRecords))
                        oPartyDC = Nothing
                    Next

                    For iRecords = 0 To Me.Licences.Length - 1
                        oLicenceDC = New LicenceDC
                        If Me.Licences(iRecords).JobNumber Is Nothing Or Me.Licences(iRecords).CRNumber Is Nothing Or Me.Licences(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.Licences(iRecords).JobNumber = "" Or Me.Licences(iRecords).CRNumber = "" Or Me.Licences(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.Licences(iRecords).SequenceNumber = 0 Then
                                Me.Licences(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oLicenceDC.Save(dbTransaction, Me.Licences(iRecords))
                            oLicenceDC = Nothing
                        End If
                    Next

                    For iRecords = 0 To Me.SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New SupportingDocRefDC
                        If Me.SupportingDocumentReferences(iRecords).JobNumber Is Nothing Or Me.SupportingDocumentReferences(iRecords).CRNumber Is Nothing Or Me.SupportingDocumentReferences(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.SupportingDocumentReferences(iRecords).JobNumber = "" Or Me.SupportingDocumentReferences(iRecords).CRNumber = "" Or Me.SupportingDocumentReferences(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.SupportingDocumentReferences(iRecords).SequenceNumber = 0 Then
                                Me.SupportingDocumentReferences(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oSupportingDocRefDC.Save(dbTransaction, Me.SupportingDocumentReferences(iRecords))
                            oSupportingDocRefDC = Nothing
                        End If
                    Next

                    For iRecords = 0 To Me.Items.Length - 1
                        oItemDC = New ItemDC
                        ' Items are checked with And, so an item is left out only when all three
                        ' keys are Nothing, or all three are empty.
                        If Me.Items(iRecords).JobNumber Is Nothing And Me.Items(iRecords).CRNumber Is Nothing And Me.Items(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.Items(iRecords).JobNumber = "" And Me.Items(iRecords).CRNumber = "" And Me.Items(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.Items(iRecords).SequenceNumber = 0 Then
                                Me.Items(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oItemDC.Save(dbTransaction, Me.Items(iRecords))
                            oItemDC = Nothing
                        End If
                    Next

                    oSummaryDC = New SummaryDC
                    oSummaryDC.Save(dbTransaction, Me.Summary)
                    oSummaryDC = Nothing

                    dbTransaction.Commit()
                    dbTransaction = Nothing
                    dbCommand = Nothing

                    sqlConnection1.Close()

                Catch sqlEx As SqlClient.SqlException
                    ' The SQL Server error number is looked up in the XML message table. If no
                    ' text comes back, a general message is shown instead. The dialog is shown
                    ' before the rollback, so the transaction stays open while the message box is
                    ' on screen.
                    Me.mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
                    If Len(Me.mstrErrorMessage.Trim) = 0 Then
                        ' Whichever message is shown, the exception is still logged and rethrown
                        ' below, so the caller sees it as well.
                        MessageBox.Show("Transhipment Movement - Database SQL General Error. " & " Error has been logged.", "Update Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & Me.mstrErrorMessage, "Update Transhipment Movement")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx) 'log for administrator
                    End If
                    ErrorDatabase.LogException(sqlEx)
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbTransaction = Nothing
                    sqlConnection1.Close()
                    Throw sqlEx
                Catch ex As Exception
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbTransaction = Nothing
                    sqlConnection1.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim connString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim sqlConnection1 As New SQLite.SQLiteConnection(connString)

                Dim dbTransaction As SQLite.SQLiteTransaction = Nothing
                Dim dbCommand As New SQLite.SQLiteCommand

                Try
                    'open connection
                    sqlConnection1.Open()
                    ' SQLite uses the same delete-then-save sequence and per-entry filters as the
                    ' SQL Server branch, inside one transaction on this connection.
                    dbTransaction = sqlConnection1.BeginTransaction

                    Dim oTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    oTradeNetMessageDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing

                    Dim oHeaderDC As IHeader = New HeaderDC
                    oHeaderDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing

                    Dim oHeaderRemarksDC As IHeaderRemarks = New HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing

                    Dim oHeaderCustomsProcedureCodeDC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    oHeaderCustomsProcedureCodeDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oHeaderCustomsProcedureCodeDC = Nothing

                    Dim oCargoDC As ICargo = New CargoDC
                    oCargoDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oCargoDC = Nothing

                    Dim oCargoTransportEquipmentDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    oCargoTransportEquipmentDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oCargoTransportEquipmentDC = Nothing

                    Dim oTransportDC As ITransport = New TransportDC
                    oTransportDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing

                    Dim oPartyDC As IParty = New PartyDC
                    oPartyDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing

                    Dim oLicenceDC As ILicence = New LicenceDC
                    oLicenceDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oLicenceDC = Nothing

                    Dim oSupportingDocRefDC As ISupportingDocRef = New SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing

                    Dim oItemDC As IItem = New ItemDC
                    oItemDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing

                    Dim oSummaryDC As ISummary = New SummaryDC
                    oSummaryDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing

                    'save
                    oTradeNetMessageDC = New TradeNetMessageDC
                    oTradeNetMessageDC.Save(dbTransaction, Me.TradeNetMessage)
                    oTradeNetMessageDC = Nothing

                    oHeaderDC = New HeaderDC
                    oHeaderDC.Save(dbTransaction, Me.Header)
                    oHeaderDC = Nothing

                    Dim iRecords As Integer
                    For iRecords = 0 To Me.HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New HeaderRemarksDC
                        If Me.HeaderRemarks(iRecords).JobNumber Is Nothing Or Me.HeaderRemarks(iRecords).CRNumber Is Nothing Or Me.HeaderRemarks(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.HeaderRemarks(iRecords).JobNumber = "" Or Me.HeaderRemarks(iRecords).CRNumber = "" Or Me.HeaderRemarks(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.HeaderRemarks(iRecords).SequenceNumber = 0 Then
                                Me.HeaderRemarks(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oHeaderRemarksDC.Save(dbTransaction, Me.HeaderRemarks(iRecords))
                            oHeaderRemarksDC = Nothing
                        End If
                    Next

                    For iRecords = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        oHeaderCustomsProcedureCodeDC = New HeaderCustomsProcedureCodeDC
                        If Me.HeaderCustomsProcedureCode(iRecords).JobNumber Is Nothing Or Me.HeaderCustomsProcedureCode(iRecords).CRNumber Is Nothing Or Me.HeaderCustomsProcedureCode(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.HeaderCustomsProcedureCode(iRecords).JobNumber = "" Or Me.HeaderCustomsProcedureCode(iRecords).CRNumber = "" Or Me.HeaderCustomsProcedureCode(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.HeaderCustomsProcedureCode(iRecords).SequenceNumber = 0 Then
                                Me.HeaderCustomsProcedureCode(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oHeaderCustomsProcedureCodeDC.Save(dbTransaction, Me.HeaderCustomsProcedureCode(iRecords))
                            oHeaderCustomsProcedureCodeDC = Nothing
                        End If
                    Next

                    oCargoDC = New CargoDC
                    oCargoDC.Save(dbTransaction, Me.Cargo)
                    oCargoDC = Nothing

                    For iRecords = 0 To Me.CargoTransportEquipments.Length - 1
                        oCargoTransportEquipmentDC = New CargoTransportEquipmentDC
                        oCargoTransportEquipmentDC.Save(dbTransaction, Me.CargoTransportEquipments(iRecords))
                        oCargoTransportEquipmentDC = Nothing
                    Next

                    For iRecords = 0 To Me.Transports.Length - 1
                        oTransportDC = New TransportDC
                        oTransportDC.Save(dbTransaction, Me.Transports(iRecords))
                        oTransportDC = Nothing
                    Next

                    For iRecords = 0 To Me.Parties.Length - 1
                        oPartyDC = New PartyDC
                        oPartyDC.Save(dbTransaction, Me.Parties(iRecords))
                        oPartyDC = Nothing
                    Next

                    For iRecords = 0 To Me.Licences.Length - 1
                        oLicenceDC = New LicenceDC
                        If Me.Licences(iRecords).JobNumber Is Nothing Or Me.Licences(iRecords).CRNumber Is Nothing Or Me.Licences(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.Licences(iRecords).JobNumber = "" Or Me.Licences(iRecords).CRNumber = "" Or Me.Licences(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.Licences(iRecords).SequenceNumber = 0 Then
                                Me.Licences(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oLicenceDC.Save(dbTransaction, Me.Licences(iRecords))
                            oLicenceDC = Nothing
                        End If
                    Next

                    For iRecords = 0 To Me.SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New SupportingDocRefDC
                        If Me.SupportingDocumentReferences(iRecords).JobNumber Is Nothing Or Me.SupportingDocumentReferences(iRecords).CRNumber Is Nothing Or Me.SupportingDocumentReferences(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.SupportingDocumentReferences(iRecords).JobNumber = "" Or Me.SupportingDocumentReferences(iRecords).CRNumber = "" Or Me.SupportingDocumentReferences(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.SupportingDocumentReferences(iRecords).SequenceNumber = 0 Then
                                Me.SupportingDocumentReferences(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oSupportingDocRefDC.Save(dbTransaction, Me.SupportingDocumentReferences(iRecords))
                            oSupportingDocRefDC = Nothing
                        End If
                    Next

                    For iRecords = 0 To Me.Items.Length - 1
                        oItemDC = New ItemDC
                        If Me.Items(iRecords).JobNumber Is Nothing And Me.Items(iRecords).CRNumber Is Nothing And Me.Items(iRecords).UserID Is Nothing Then
                            'do nothing
                        ElseIf Me.Items(iRecords).JobNumber = "" And Me.Items(iRecords).CRNumber = "" And Me.Items(iRecords).UserID = "" Then
                            'do nothing
                        Else
                            If Me.Items(iRecords).SequenceNumber = 0 Then
                                Me.Items(iRecords).SequenceNumber = iRecords + 1
                            End If
                            oItemDC.Save(dbTransaction, Me.Items(iRecords))
                            oItemDC = Nothing
                        End If
                    Next

                    oSummaryDC = New SummaryDC
                    oSummaryDC.Save(dbTransaction, Me.Summary)
                    oSummaryDC = Nothing

                    dbTransaction.Commit()
                    dbTransaction = Nothing
                    dbCommand = Nothing

                    sqlConnection1.Close()

                Catch sqlEx As SQLite.SQLiteException
                    ' SQLite errors are shown to the user with the driver's own message text
                    ' rather than a looked-up message, then logged and rethrown.
                    MessageBox.Show("Transhipment Movement - " & sqlEx.Message, "Update Transhipment Movement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx) 'log for administrator
                    End If
                    ErrorDatabase.LogException(sqlEx)
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbTransaction = Nothing
                    sqlConnection1.Close()
                    Throw sqlEx
                Catch ex As Exception
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbTransaction = Nothing
                    sqlConnection1.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
#End Region

#End Region

End Class
