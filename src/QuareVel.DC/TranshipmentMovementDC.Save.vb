Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports System.Windows.Forms

Partial Public Class TranshipmentMovementDC
    Inherits MarshalByRefObject
    Implements Interfaces.ITranshipmentMovement


#Region " RULES "
#End Region

#Region " PROPERTIES "

#End Region

#Region " CONSTRUCTOR "
#End Region

    ''' <summary>
    ''' Copies each part of the declaration into this instance, then writes the parts inside one
    ''' transaction on the database chosen by configuration. On a database error the transaction is
    ''' rolled back and the exception is rethrown to the caller.
    ''' </summary>
    Public Sub Save(ByVal sTranshipmentMovement As [Shared].Structures.structTranshipmentMovement) Implements [Shared].Interfaces.ITranshipmentMovement.Save
        ' This value selects the branch below. It must be "MySQL", "SQLEXPRESS" or "SQLite".
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' Every part is taken from the passed structure before any branch runs, so all three
        ' database paths save the same data.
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

        Select Case strDatabaseType
            Case "MySQL"
                Dim _connStr As String = getConnString(strDatabaseType, "")
                Dim _conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(_connStr)
                Dim _trans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim _comm As New MySql.Data.MySqlClient.MySqlCommand
                Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage
                Dim objHeader As [Shared].Interfaces.IHeader
                Dim objHeaderRemarks As [Shared].Interfaces.IHeaderRemarks
                Dim objCargo As [Shared].Interfaces.ICargo
                Dim objCargoTransportEquipment As [Shared].Interfaces.ICargoTransportEquipment
                Dim objTransport As [Shared].Interfaces.ITransport
                Dim objParty As [Shared].Interfaces.IParty
                Dim objLicence As [Shared].Interfaces.ILicence
                Dim objSupportingDocRef As [Shared].Interfaces.ISupportingDocRef
                Dim objItem As [Shared].Interfaces.IItem
                Dim objSummary As [Shared].Interfaces.ISummary
                Try
                    _conn.Open()
                    _trans = _conn.BeginTransaction

                    ' TradeNetMessage
                    ''
                    objTradeNetMessage = New TradeNetMessageDC
                    ' Every part's Save receives the same _trans. All rows from TradeNetMessage
                    ' through Summary therefore commit together or not at all. A failure at any
                    ' step rolls back the earlier steps too.
                    objTradeNetMessage.Save(_trans, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing

                    'Header
                    ''
                    Dim intCount As Integer
                    ' Each part gets a fresh DC object, and the object is released once its Save
                    ' returns.
                    objHeader = New HeaderDC
                    objHeader.Save(_trans, Me.Header)
                    objHeader = Nothing

                    'HeaderRemarks
                    ''
                    For intCount = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' An unset SequenceNumber (equal to its type's default) is replaced by the
                        ' row's 1-based array position, so the third remark (index 2) gets 3. A
                        ' number already set is kept as it is.
                        If Me.HeaderRemarks(intCount).SequenceNumber = Nothing Then Me.HeaderRemarks(intCount).SequenceNumber = intCount + 1
                        objHeaderRemarks.Save(_trans, Me.HeaderRemarks(intCount))
                        objItem = Nothing
                    Next

                    'Cargo
                    ''
                    objCargo = New CargoDC
                    objCargo.Save(_trans, Me.Cargo)
                    objCargo = Nothing

                    'CargoTransportEquipment
                    ''
                    For intCount = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(_trans, Me.CargoTransportEquipments(intCount))
                        objCargoTransportEquipment = Nothing
                    Next

                    'Transport
                    ''
                    For intCount = 0 To Me.Transports.Length - 1
                        ' Transports, parties, cargo equipment and the single parts are saved
                        ' without any key-field check in every branch.
                        objTransport = New TransportDC
                        objTransport.Save(_trans, Me.Transports(intCount))
                        objTransport = Nothing
                    Next

                    'Party
                    ''
                    For intCount = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(_trans, Me.Parties(intCount))
                        objParty = Nothing
                    Next

                    'Licence
                    ''
                    For intCount = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        objLicence.Save(_trans, Me.Licences(intCount))
                        objLicence = Nothing
                    Next

                    'SupportingDocRef
                    ''
                    For intCount = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        objSupportingDocRef.Save(_trans, Me.SupportingDocumentReferences(intCount))
                        objSupportingDocRef = Nothing
                    Next

                    'Item
                    ''
                    For intCount = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        objItem.Save(_trans, Me.Items(intCount))
                        objItem = Nothing
                    Next

                    'Summary
                    ''
                    objSummary = New SummaryDC
                    objSummary.Save(_trans, Me.Summary)
                    objSummary = Nothing

                    ' The commit happens only after Summary has been written. Nothing becomes
                    ' visible to other connections before this point.
                    _trans.Commit()
                    _trans = Nothing
                    _comm = Nothing
                    _conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    ' Only users in the Administrator role get the extra exception-event entry.
                    ' ErrorDatabase logging below runs for everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                    ' Logging runs before the rollback, so a logged error still leaves no partial
                    ' declaration behind.
                    If _trans IsNot Nothing Then _trans.Rollback()
                    _trans = Nothing
                    _conn.Close()
                    Throw ex
                Catch ex As Exception
                    If _trans IsNot Nothing Then _trans.Rollback()
                    _trans = Nothing
                    _conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim _connStr As String = getConnString(strDatabaseType, "")
                Dim _conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(_connStr)
                Dim _trans As SqlClient.SqlTransaction = Nothing
                Dim _comm As New SqlClient.SqlCommand
                Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage
                Dim objHeader As [Shared].Interfaces.IHeader
                Dim objHeaderRemarks As [Shared].Interfaces.IHeaderRemarks
                Dim objHeaderCustomsProcedureCode As [Shared].Interfaces.IHeaderCustomsProcedureCode
                Dim objCargo As [Shared].Interfaces.ICargo
                Dim objCargoTransportEquipment As [Shared].Interfaces.ICargoTransportEquipment
                Dim objTransport As [Shared].Interfaces.ITransport
                Dim objParty As [Shared].Interfaces.IParty
                Dim objLicence As [Shared].Interfaces.ILicence
                Dim objSupportingDocRef As [Shared].Interfaces.ISupportingDocRef
                Dim objItem As [Shared].Interfaces.IItem
                Dim objSummary As [Shared].Interfaces.ISummary
                Try
                    _conn.Open()
                    _trans = _conn.BeginTransaction

                    ' TradeNetMessage
                    ''
                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(_trans, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing

                    'Header
                    ''
                    Dim intCount As Integer
                    objHeader = New HeaderDC
                    objHeader.Save(_trans, Me.Header)
                    objHeader = Nothing

                    'HeaderRemarks
                    ''
                    For intCount = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' A remark is written only when JobNumber, CRNumber and UserID are all
                        ' present. Rows missing any of them are skipped without notice. The null
                        ' checks come first, and the length checks below then reject empty
                        ' strings.
                        If Not Me.HeaderRemarks(intCount).JobNumber Is Nothing And Not Me.HeaderRemarks(intCount).CRNumber Is Nothing And Not Me.HeaderRemarks(intCount).UserID Is Nothing Then
                            ' Len of an empty string is 0, so a row whose keys exist but are blank
                            ' is also skipped.
                            If Not Len(Me.HeaderRemarks(intCount).JobNumber) = 0 And Not Len(Me.HeaderRemarks(intCount).CRNumber) = 0 And Not Len(Me.HeaderRemarks(intCount).UserID) = 0 Then
                                ' Numbering follows the array index, not the count of saved rows.
                                ' If rows 0 and 2 pass the key checks and row 1 is skipped, they
                                ' get 1 and 3, leaving a gap.
                                If Me.HeaderRemarks(intCount).SequenceNumber = Nothing Then Me.HeaderRemarks(intCount).SequenceNumber = intCount + 1
                                objHeaderRemarks.Save(_trans, Me.HeaderRemarks(intCount))
                                objItem = Nothing
                            End If
                        End If
                    Next

                    'HeaderCustomsProcedureCode
                    ''
                    For intCount = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                        ' Procedure codes follow the same rule as remarks: all three key fields
                        ' must be present and non-empty, or the row is skipped.
                        If Not Me.HeaderCustomsProcedureCode(intCount).JobNumber Is Nothing And Not Me.HeaderCustomsProcedureCode(intCount).CRNumber Is Nothing And Not Me.HeaderCustomsProcedureCode(intCount).UserID Is Nothing Then
                            If Not Len(Me.HeaderCustomsProcedureCode(intCount).JobNumber) = 0 And Not Len(Me.HeaderCustomsProcedureCode(intCount).CRNumber) = 0 And Not Len(Me.HeaderCustomsProcedureCode(intCount).UserID) = 0 Then
                                If Me.HeaderCustomsProcedureCode(intCount).SequenceNumber = Nothing Then Me.HeaderCustomsProcedureCode(intCount).SequenceNumber = intCount + 1
                                objHeaderCustomsProcedureCode.Save(_trans, Me.HeaderCustomsProcedureCode(intCount))
                                objHeaderCustomsProcedureCode = Nothing
                            End If
                        End If
                    Next

                    'Cargo
                    ''
                    objCargo = New CargoDC
                    objCargo.Save(_trans, Me.Cargo)
                    objCargo = Nothing

                    'CargoTransportEquipment
                    ''
                    For intCount = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(_trans, Me.CargoTransportEquipments(intCount))
                        objCargoTransportEquipment = Nothing
                    Next

                    'Transport
                    ''
                    For intCount = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(_trans, Me.Transports(intCount))
                        objTransport = Nothing
                    Next

                    'Party
                    ''
                    For intCount = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(_trans, Me.Parties(intCount))
                        objParty = Nothing
                    Next

                    'Licence
                    ''
                    For intCount = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        ' A licence is saved only with JobNumber, CRNumber and UserID all filled
                        ' in. SequenceNumber defaults to its 1-based array position.
                        If Not Me.Licences(intCount).JobNumber Is Nothing And Not Me.Licences(intCount).CRNumber Is Nothing And Not Me.Licences(intCount).UserID Is Nothing Then
                            If Not Len(Me.Licences(intCount).JobNumber) = 0 And Not Len(Me.Licences(intCount).CRNumber) = 0 And Not Len(Me.Licences(intCount).UserID) = 0 Then
                                If Me.Licences(intCount).SequenceNumber = Nothing Then Me.Licences(intCount).SequenceNumber = intCount + 1
                                objLicence.Save(_trans, Me.Licences(intCount))
                                objLicence = Nothing
                            End If
                        End If
                    Next

                    'SupportingDocRef
                    ''
                    For intCount = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        ' A supporting document reference is saved only when its three key fields
                        ' are filled in.
                        If Not Me.SupportingDocumentReferences(intCount).JobNumber Is Nothing And Not Me.SupportingDocumentReferences(intCount).CRNumber Is Nothing And Not Me.SupportingDocumentReferences(intCount).UserID Is Nothing Then
                            If Not Len(Me.SupportingDocumentReferences(intCount).JobNumber) = 0 And Not Len(Me.SupportingDocumentReferences(intCount).CRNumber) = 0 And Not Len(Me.SupportingDocumentReferences(intCount).UserID) = 0 Then
                                If Me.SupportingDocumentReferences(intCount).SequenceNumber = Nothing Then Me.SupportingDocumentReferences(intCount).SequenceNumber = intCount + 1
                                objSupportingDocRef.Save(_trans, Me.SupportingDocumentReferences(intCount))
                                objSupportingDocRef = Nothing
                            End If
                        End If
                    Next

                    'Item
                    ''
                    For intCount = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        ' An item without JobNumber, CRNumber or UserID is skipped. Its array
                        ' position still counts toward the numbering of later items.
                        If Not Me.Items(intCount).JobNumber Is Nothing And Not Me.Items(intCount).CRNumber Is Nothing And Not Me.Items(intCount).UserID Is Nothing Then
                            If Not Len(Me.Items(intCount).JobNumber) = 0 And Not Len(Me.Items(intCount).CRNumber) = 0 And Not Len(Me.Items(intCount).UserID) = 0 Then
                                If Me.Items(intCount).SequenceNumber = Nothing Then Me.Items(intCount).SequenceNumber = intCount + 1
                                objItem.Save(_trans, Me.Items(intCount))
                                objItem = Nothing
                            End If
                        End If
                    Next

                    'Summary
                    ''
                    objSummary = New SummaryDC
                    objSummary.Save(_trans, Me.Summary)
                    objSummary = Nothing

                    _trans.Commit()
                    _trans = Nothing
                    _comm = Nothing
                    _conn.Close()
                Catch ex As SqlClient.SqlException
                    ' The field keeps its value between calls, so it is cleared before the new
                    ' lookup.
                    mstrErrorMessage = ""
                    ' Looks up user text for the SQL Server error number. The number is passed as
                    ' a string key.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    ' A blank or whitespace-only lookup result falls back to the generic message.
                    ' Either way the exception is still logged and rethrown.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Save Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Save Transhipment Movement")
                    End If
                    ' Administrator-only event entry, as in the other branches. ErrorDatabase
                    ' logging always runs.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                    If _trans IsNot Nothing Then _trans.Rollback()
                    _trans = Nothing
                    _conn.Close()
                    Throw ex
                Catch ex As Exception
                    If _trans IsNot Nothing Then _trans.Rollback()
                    _trans = Nothing
                    _conn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim _connStr As String = getConnString(strDatabaseType, "")
                Dim _conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(_connStr)
                Dim _trans As SQLite.SQLiteTransaction = Nothing
                Dim _comm As New SQLite.SQLiteCommand
                Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage
                Dim objHeader As [Shared].Interfaces.IHeader
                Dim objHeaderRemarks As [Shared].Interfaces.IHeaderRemarks
                Dim objHeaderCustomsProcedureCode As [Shared].Interfaces.IHeaderCustomsProcedureCode
                Dim objCargo As [Shared].Interfaces.ICargo
                Dim objCargoTransportEquipment As [Shared].Interfaces.ICargoTransportEquipment
                Dim objTransport As [Shared].Interfaces.ITransport
                Dim objParty As [Shared].Interfaces.IParty
                Dim objLicence As [Shared].Interfaces.ILicence
                Dim objSupportingDocRef As [Shared].Interfaces.ISupportingDocRef
                Dim objItem As [Shared].Interfaces.IItem
                Dim objSummary As [Shared].Interfaces.ISummary
                Try
                    _conn.Open()
                    _trans = _conn.BeginTransaction

                    ' TradeNetMessage
                    ''
                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(_trans, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing

                    'Header
                    ''
                    Dim intCount As Integer
                    objHeader = New HeaderDC
                    objHeader.Save(_trans, Me.Header)
                    objHeader = Nothing

                    'HeaderRemarks
                    ''
                    For intCount = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' SQLite expresses the same rule as the SQL Server branch with Continue
                        ' For. A row missing any of JobNumber, CRNumber or UserID is passed over
                        ' before it is numbered or saved.
                        If Me.HeaderRemarks(intCount).JobNumber Is Nothing Or Me.HeaderRemarks(intCount).CRNumber Is Nothing Or Me.HeaderRemarks(intCount).UserID Is Nothing Then Continue For
                        ' In Visual Basic a String compared with "" is also true when it is
                        ' Nothing, so this line rejects blank keys either way.
                        If Me.HeaderRemarks(intCount).JobNumber = "" Or Me.HeaderRemarks(intCount).CRNumber = "" Or Me.HeaderRemarks(intCount).UserID = "" Then Continue For
                        If Me.HeaderRemarks(intCount).SequenceNumber = Nothing Then Me.HeaderRemarks(intCount).SequenceNumber = intCount + 1
                        objHeaderRemarks.Save(_trans, Me.HeaderRemarks(intCount))
                        objItem = Nothing
                    Next

                    'HeaderCustomsProcedureCode
                    ''
                    For intCount = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                        ' A procedure code row missing a key field is skipped before numbering.
                        If Me.HeaderCustomsProcedureCode(intCount).JobNumber Is Nothing Or Me.HeaderCustomsProcedureCode(intCount).CRNumber Is Nothing Or Me.HeaderCustomsProcedureCode(intCount).UserID Is Nothing Then Continue For
                        If Me.HeaderCustomsProcedureCode(intCount).JobNumber = "" Or Me.HeaderCustomsProcedureCode(intCount).CRNumber = "" Or Me.HeaderCustomsProcedureCode(intCount).UserID = "" Then Continue For
                        If Me.HeaderCustomsProcedureCode(intCount).SequenceNumber = Nothing Then Me.HeaderCustomsProcedureCode(intCount).SequenceNumber = intCount + 1
                        objHeaderCustomsProcedureCode.Save(_trans, Me.HeaderCustomsProcedureCode(intCount))
                        objHeaderCustomsProcedureCode = Nothing
                    Next

                    'Cargo
                    ''
                    objCargo = New CargoDC
                    objCargo.Save(_trans, Me.Cargo)
                    objCargo = Nothing

                    'CargoTransportEquipment
                    ''
                    For intCount = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(_trans, Me.CargoTransportEquipments(intCount))
                        objCargoTransportEquipment = Nothing
                    Next

                    'Transport
                    ''
                    For intCount = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(_trans, Me.Transports(intCount))
                        objTransport = Nothing
                    Next

                    'Party
                    ''
                    For intCount = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(_trans, Me.Parties(intCount))
                        objParty = Nothing
                    Next

                    'Licence
                    ''
                    For intCount = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        ' Licence rows need all three key fields, or they are skipped.
                        If Me.Licences(intCount).JobNumber Is Nothing Or Me.Licences(intCount).CRNumber Is Nothing Or Me.Licences(intCount).UserID Is Nothing Then Continue For
                        If Me.Licences(intCount).JobNumber = "" Or Me.Licences(intCount).CRNumber = "" Or Me.Licences(intCount).UserID = "" Then Continue For
                        If Me.Licences(intCount).SequenceNumber = Nothing Then Me.Licences(intCount).SequenceNumber = intCount + 1
                        objLicence.Save(_trans, Me.Licences(intCount))
                        objLicence = Nothing
                    Next

                    'SupportingDocRef
                    ''
                    For intCount = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        ' Supporting document rows need all three key fields, or they are skipped.
                        If Me.SupportingDocumentReferences(intCount).JobNumber Is Nothing Or Me.SupportingDocumentReferences(intCount).CRNumber Is Nothing Or Me.SupportingDocumentReferences(intCount).UserID Is Nothing Then Continue For
                        If Me.SupportingDocumentReferences(intCount).JobNumber = "" Or Me.SupportingDocumentReferences(intCount).CRNumber = "" Or Me.SupportingDocumentReferences(intCount).UserID = "" Then Continue For
                        If Me.SupportingDocumentReferences(intCount).SequenceNumber = Nothing Then Me.SupportingDocumentReferences(intCount).SequenceNumber = intCount + 1
                        objSupportingDocRef.Save(_trans, Me.SupportingDocumentReferences(intCount))
                        objSupportingDocRef = Nothing
                    Next

                    'Item
                    ''
                    For intCount = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        ' Item rows need all three key fields. Skipped rows still consume their
                        ' index in the sequence default.
                        If Me.Items(intCount).JobNumber Is Nothing Or Me.Items(intCount).CRNumber Is Nothing Or Me.Items(intCount).UserID Is Nothing Then Continue For
                        If Me.Items(intCount).JobNumber = "" Or Me.Items(intCount).CRNumber = "" Or Me.Items(intCount).UserID = "" Then Continue For
                        If Me.Items(intCount).SequenceNumber = Nothing Then Me.Items(intCount).SequenceNumber = intCount + 1
                        objItem.Save(_trans, Me.Items(intCount))
                        objItem = Nothing
                    Next

                    'Summary
                    ''
                    objSummary = New SummaryDC
                    objSummary.Save(_trans, Me.Summary)
                    objSummary = Nothing

                    _trans.Commit()
                    _trans = Nothing
                    _comm = Nothing
                    _conn.Close()
                Catch ex As SQLite.SQLiteException
                    ' SQLite shows the provider's own message text, not a looked-up one.
                    MessageBox.Show("Transhipment Movement - " & ex.Message, "Save Transhipment Movement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                    If _trans IsNot Nothing Then _trans.Rollback()
                    _trans = Nothing
                    _conn.Close()
                    Throw ex
                Catch ex As Exception
                    If _trans IsNot Nothing Then _trans.Rollback()
                    _trans = Nothing
                    _conn.Close()
                    Throw ex
                End Try
            Case Else
                ' For any other database type nothing is saved and no exception is raised. The
                ' method returns normally after the message.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

End Class
