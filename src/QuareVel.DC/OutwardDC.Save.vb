Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Partial Public Class OutwardDC
    Inherits MarshalByRefObject
    Implements IOutward

#Region "Custom Methods"
    ''' <summary>
    ''' Saves every part of one outward declaration in a single transaction on the configured
    ''' database. On a database error it rolls back, shows a message, logs and rethrows. Other
    ''' exceptions are rolled back and rethrown without a message. The class inherits
    ''' MarshalByRefObject, so a caller in another application domain reaches it through a proxy.
    ''' This code, including the message boxes, then runs in the domain that created the object.
    ''' </summary>
    Public Sub Save(ByVal sOutward As structOutward) Implements IOutward.Save

        Dim strDatabaseType As String

        ' The returned type picks the branch and must match one of the Case strings below.
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        ' The parts are copied into members of this instance before any branch runs. All branches
        ' read them through Me, and they stay set after the call returns.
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


        Select Case strDatabaseType
            Case "MySQL"
                Dim MySQLConnection As MySqlConnection
                Dim MySQLCommand As MySqlCommand
                Dim MySqlTransaction As MySqlTransaction
                Dim MYSQLConnString As String
                Dim i As Integer

                MYSQLConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                MySQLConnection = New MySqlConnection(MYSQLConnString)
                MySqlTransaction = Nothing

                MySQLCommand = New MySqlCommand

                Try
                    MySQLConnection.Open()
                    ' Every part below is written through this one transaction. An exception in
                    ' any later save, up to the summary, also undoes the message and header
                    ' already written.
                    MySqlTransaction = MySQLConnection.BeginTransaction()

                    Dim TradeNetMessageObj As ITradeNetMessage
                    TradeNetMessageObj = New TradeNetMessageDC
                    TradeNetMessageObj.Save(MySqlTransaction, Me.TradeNetMessage)
                    TradeNetMessageObj = Nothing

                    Dim HeaderObj As IHeader
                    HeaderObj = New HeaderDC
                    HeaderObj.Save(MySqlTransaction, Me.Header)
                    HeaderObj = Nothing

                    ' Length is read on every part array, so each array must be non-null even when
                    ' it is empty. Nothing raises an exception that the general handler turns into
                    ' a rollback. An empty array simply saves nothing for that part.
                    For i = 0 To Me.HeaderRemarks.Length - 1
                        Dim ObjHeaderRemarks As IHeaderRemarks
                        ObjHeaderRemarks = New HeaderRemarksDC
                        ' In this branch every remark is saved with no key-field check. Only a
                        ' zero sequence number is changed, to its position plus one.
                        If Me.HeaderRemarks(i).SequenceNumber = 0 Then
                            Me.HeaderRemarks(i).SequenceNumber = CInt(i + 1)
                        End If
                        ObjHeaderRemarks.Save(MySqlTransaction, Me.HeaderRemarks(i))
                        Dim ObjItem As IItem
                        ObjItem = Nothing
                    Next

                    ' The certificate is written only when the header flags it. Its own fields are
                    ' not checked here.
                    If Me.Header.WithCOIndicator = True Then
                        Dim CertificateObj As ICertificate
                        CertificateObj = New CertificateDC
                        CertificateObj.Save(MySqlTransaction, Me.Certificate)
                        CertificateObj = Nothing
                    End If

                    Dim ObjCargo As ICargo
                    ObjCargo = New CargoDC
                    ObjCargo.Save(MySqlTransaction, Me.Cargo)
                    ObjCargo = Nothing

                    For i = 0 To Me.CargoTransportEquipments.Length - 1
                        Dim CargoTransportEquipmentObj As ICargoTransportEquipment
                        CargoTransportEquipmentObj = New CargoTransportEquipmentDC
                        CargoTransportEquipmentObj.Save(MySqlTransaction, Me.CargoTransportEquipments(i))
                        CargoTransportEquipmentObj = Nothing
                    Next

                    For i = 0 To Me.Transports.Length - 1
                        Dim TransportObj As ITransport
                        TransportObj = New TransportDC
                        TransportObj.Save(MySqlTransaction, Me.Transports(i))
                        TransportObj = Nothing
                    Next

                    For i = 0 To Me.Parties.Length - 1
                        Dim PartyObj As IParty
                        PartyObj = New PartyDC
                        PartyObj.Save(MySqlTransaction, Me.Parties(i))
                        PartyObj = Nothing
                    Next

                    ' In this branch licences, documents and items are saved for every entry, with
                    ' no key-field filter and no sequence numbering.
                    For i = 0 To Me.Licences.Length - 1
                        Dim Licence As ILicence
                        Licence = New LicenceDC
                        Licence.Save(MySqlTransaction, Me.Licences(i))
                        Licence = Nothing
                    Next

                    For i = 0 To Me.SupportingDocumentReferences.Length - 1
                        Dim SupportingDocRefObj As ISupportingDocRef
                        SupportingDocRefObj = New SupportingDocRefDC
                        SupportingDocRefObj.Save(MySqlTransaction, Me.SupportingDocumentReferences(i))
                        SupportingDocRefObj = Nothing
                    Next

                    For i = 0 To Me.Items.Length - 1
                        Dim ItemObj As IItem
                        ItemObj = New ItemDC
                        ItemObj.Save(MySqlTransaction, Me.Items(i))
                        ItemObj = Nothing
                    Next

                    Dim SummaryObj As ISummary
                    SummaryObj = New SummaryDC
                    SummaryObj.Save(MySqlTransaction, Me.Summary)
                    SummaryObj = Nothing

                    ' Commit comes only after the summary, so a declaration is stored whole or not
                    ' at all.
                    MySqlTransaction.Commit()
                    MySqlTransaction = Nothing

                    MySQLCommand = Nothing

                    MySQLConnection.Close()

                Catch MySQLException As MySqlException
                    ' LogNoPrompt runs only for a user in the Windows Administrator role.
                    ' ErrorDatabase logs in every case.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(MySQLException)
                    End If
                    ErrorDatabase.LogException(MySQLException)
                    If MySqlTransaction IsNot Nothing Then MySqlTransaction.Rollback()
                    MySqlTransaction = Nothing
                    MySQLConnection.Close()
                    ' Rethrowing after the rollback tells the caller the save failed.
                    Throw MySQLException
                Catch Ex As Exception
                    If MySqlTransaction IsNot Nothing Then MySqlTransaction.Rollback()
                    MySqlTransaction = Nothing
                    MySQLConnection.Close()
                    Throw Ex
                End Try

            Case "SQLEXPRESS"
                Dim SQLEXPRESSConnection As SqlConnection
                Dim SQLEXPRESSCommand As SqlCommand
                Dim SQLEXPRESSTransaction As SqlTransaction
                Dim SQLEXPRESSConnString As String
                Dim i As Integer

                SQLEXPRESSConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                SQLEXPRESSConnection = New SqlConnection(SQLEXPRESSConnString)
                SQLEXPRESSTransaction = Nothing
                SQLEXPRESSCommand = New SqlCommand

                Try
                    SQLEXPRESSConnection.Open()
                    SQLEXPRESSTransaction = SQLEXPRESSConnection.BeginTransaction()

                    Dim TradeNetMessageObj As ITradeNetMessage
                    TradeNetMessageObj = New TradeNetMessageDC
                    TradeNetMessageObj.Save(SQLEXPRESSTransaction, Me.TradeNetMessage)
                    TradeNetMessageObj = Nothing

                    Dim HeaderObj As IHeader
                    HeaderObj = New HeaderDC
                    HeaderObj.Save(SQLEXPRESSTransaction, Me.Header)
                    HeaderObj = Nothing

                    For i = 0 To Me.HeaderRemarks.Length - 1
                        Dim ObjHeaderRemarks As IHeaderRemarks
                        ObjHeaderRemarks = New HeaderRemarksDC()

                        ' A remark is saved only when JobNumber, CRNumber and UserID are all
                        ' non-empty. Otherwise it is skipped without error. Len returns 0 for
                        ' Nothing, so missing values fail the length test too. A value made only
                        ' of spaces counts as present.
                        If Not IsNothing(Me.HeaderRemarks(i).JobNumber) And Not IsNothing(Me.HeaderRemarks(i).CRNumber) And Not IsNothing(Me.HeaderRemarks(i).UserID) Then
                            If Len(Me.HeaderRemarks(i).JobNumber) <> 0 And Len(Me.HeaderRemarks(i).CRNumber) <> 0 And Len(Me.HeaderRemarks(i).UserID) <> 0 Then
                                ' A zero sequence number becomes the array position plus one, so
                                ' the entry at index 2 gets 3. Skipped entries still use up their
                                ' position: if index 0 is skipped, index 1 still gets 2. A nonzero
                                ' number from the caller is kept as is and is not compared with
                                ' the numbers assigned here.
                                If Me.HeaderRemarks(i).SequenceNumber = 0 Then
                                    Me.HeaderRemarks(i).SequenceNumber = CInt(i + 1)
                                End If
                                ObjHeaderRemarks.Save(SQLEXPRESSTransaction, Me.HeaderRemarks(i))
                                ObjHeaderRemarks = Nothing
                            End If
                        End If

                    Next

                    For i = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC()

                        ' Procedure codes follow the same rule as remarks. They are saved only
                        ' when all three key fields are non-empty, and a zero sequence number
                        ' becomes position plus one.
                        If Not IsNothing(Me.HeaderCustomsProcedureCode(i).JobNumber) And Not IsNothing(Me.HeaderCustomsProcedureCode(i).CRNumber) And Not IsNothing(Me.HeaderCustomsProcedureCode(i).UserID) Then
                            If Len(Me.HeaderCustomsProcedureCode(i).JobNumber) <> 0 And Len(Me.HeaderCustomsProcedureCode(i).CRNumber) <> 0 And Len(Me.HeaderCustomsProcedureCode(i).UserID) <> 0 Then
                                If Me.HeaderCustomsProcedureCode(i).SequenceNumber = 0 Then
                                    Me.HeaderCustomsProcedureCode(i).SequenceNumber = CInt(i + 1)
                                End If

                                objHeaderCustomsProcedureCode.Save(SQLEXPRESSTransaction, Me.HeaderCustomsProcedureCode(i))
                                objHeaderCustomsProcedureCode = Nothing
                            End If
                        End If

                    Next

                    ' The certificate is saved only when CRNumber, JobNumber, UserID and
                    ' ApplicationProductType are non-empty after trimming. Here a value made only
                    ' of spaces counts as missing, unlike in the loops.
                    If Not IsNothing(Me.Certificate.JobNumber) And Not IsNothing(Me.Certificate.CRNumber) And Not IsNothing(Me.Certificate.UserID) Then
                        If Len(Me.Certificate.CRNumber.Trim) <> 0 And Len(Me.Certificate.JobNumber.Trim) <> 0 And Len(Me.Certificate.UserID.Trim) <> 0 And Len(Trim(Me.Certificate.ApplicationProductType)) <> 0 Then
                            Dim CertificateObj As ICertificate
                            CertificateObj = New CertificateDC
                            CertificateObj.Save(SQLEXPRESSTransaction, Me.Certificate)
                            CertificateObj = Nothing
                        End If
                    End If

                    Dim ObjCargo As ICargo
                    ObjCargo = New CargoDC
                    ObjCargo.Save(SQLEXPRESSTransaction, Me.Cargo)
                    ObjCargo = Nothing

                    ' Equipment, transports and parties are saved for every array entry, with no
                    ' key-field filter and no sequence numbering.
                    For i = 0 To Me.CargoTransportEquipments.Length - 1
                        Dim CargoTransportEquipmentObj As ICargoTransportEquipment
                        CargoTransportEquipmentObj = New CargoTransportEquipmentDC
                        CargoTransportEquipmentObj.Save(SQLEXPRESSTransaction, Me.CargoTransportEquipments(i))
                        CargoTransportEquipmentObj = Nothing
                    Next

                    For i = 0 To Me.Transports.Length - 1
                        Dim TransportObj As ITransport
                        TransportObj = New TransportDC
                        TransportObj.Save(SQLEXPRESSTransaction, Me.Transports(i))
                        TransportObj = Nothing
                    Next

                    For i = 0 To Me.Parties.Length - 1
                        Dim PartyObj As IParty
                        PartyObj = New PartyDC
                        PartyObj.Save(SQLEXPRESSTransaction, Me.Parties(i))
                        PartyObj = Nothing
                    Next

                    For i = 0 To Me.Licences.Length - 1
                        Dim ObjLicence As ILicence
                        ObjLicence = New LicenceDC
                        ' Same filter and numbering as remarks. A licence missing any key field is
                        ' skipped silently.
                        If Not IsNothing(Me.Licences(i).JobNumber) And Not IsNothing(Me.Licences(i).CRNumber) And Not IsNothing(Me.Licences(i).UserID) Then
                            If Len(Me.Licences(i).JobNumber) <> 0 And Len(Me.Licences(i).CRNumber) <> 0 And Len(Me.Licences(i).UserID) <> 0 Then
                                If Me.Licences(i).SequenceNumber = 0 Then
                                    Me.Licences(i).SequenceNumber = CInt(i + 1)
                                End If
                                ObjLicence.Save(SQLEXPRESSTransaction, Me.Licences(i))
                                ObjLicence = Nothing
                            End If
                        End If

                    Next

                    For i = 0 To Me.SupportingDocumentReferences.Length - 1
                        Dim SupportingDocRefObj As ISupportingDocRef
                        SupportingDocRefObj = New SupportingDocRefDC()
                        If Not IsNothing(Me.SupportingDocumentReferences(i).JobNumber) And Not IsNothing(Me.SupportingDocumentReferences(i).CRNumber) And Not IsNothing(Me.SupportingDocumentReferences(i).UserID) Then
                            If Len(Me.SupportingDocumentReferences(i).JobNumber) <> 0 And Len(Me.SupportingDocumentReferences(i).CRNumber) <> 0 And Len(Me.SupportingDocumentReferences(i).UserID) <> 0 Then
                                If Me.SupportingDocumentReferences(i).SequenceNumber = 0 Then
                                    Me.SupportingDocumentReferences(i).SequenceNumber = CInt(i + 1)
                                End If
                                SupportingDocRefObj.Save(SQLEXPRESSTransaction, Me.SupportingDocumentReferences(i))
                                SupportingDocRefObj = Nothing
                            End If
                        End If

                    Next

                    ' Items are saved only when their three key fields are non-empty. The summary
                    ' after this loop is saved no matter how many items were skipped.
                    For i = 0 To Me.Items.Length - 1
                        Dim ObjItem As IItem
                        ObjItem = New ItemDC
                        If Not IsNothing(Me.Items(i).JobNumber) And Not IsNothing(Me.Items(i).CRNumber) And Not IsNothing(Me.Items(i).UserID) Then
                            If Len(Me.Items(i).JobNumber) <> 0 And Len(Me.Items(i).CRNumber) <> 0 And Len(Me.Items(i).UserID) <> 0 Then
                                If Me.Items(i).SequenceNumber = 0 Then
                                    Me.Items(i).SequenceNumber = CInt(i + 1)
                                End If
                                ObjItem.Save(SQLEXPRESSTransaction, Me.Items(i))
                                ObjItem = Nothing
                            End If
                        End If
                    Next

                    ' The summary is saved last and unconditionally.
                    Dim SummaryObj As ISummary
                    SummaryObj = New SummaryDC
                    SummaryObj.Save(SQLEXPRESSTransaction, Me.Summary)
                    SummaryObj = Nothing

                    SQLEXPRESSTransaction.Commit()
                    SQLEXPRESSTransaction = Nothing

                    SQLEXPRESSCommand = Nothing

                    SQLEXPRESSConnection.Close()

                Catch SQLEXPRESSException As SqlClient.SqlException
                    If SQLEXPRESSTransaction IsNot Nothing Then SQLEXPRESSTransaction.Rollback()
                    SQLEXPRESSTransaction = Nothing

                    mstrErrorMessage = ""
                    ' The text is looked up by the server error number. An empty result falls back
                    ' to the generic text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLEXPRESSException.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The message box is modal. The rollback above has already run, so no
                        ' transaction stays open while it is shown.
                        MessageBox.Show("Outward - " & "Database SQL General Error." & "  " & "Error has been logged.", "Save Outward")
                    Else
                        MessageBox.Show("Outward - " & mstrErrorMessage, "Save Outward")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLEXPRESSException)
                    End If
                    ErrorDatabase.LogException(SQLEXPRESSException)
                    SQLEXPRESSConnection.Close()
                    Throw (SQLEXPRESSException)

                Catch Ex As Exception
                    If SQLEXPRESSTransaction IsNot Nothing Then SQLEXPRESSTransaction.Rollback()
                    SQLEXPRESSTransaction = Nothing
                    SQLEXPRESSConnection.Close()
                    Throw Ex

                End Try

            Case "SQLite"
                Dim SQLiteConnection As SQLiteConnection
                Dim SQLiteCommand As SQLiteCommand
                Dim SQLiteTransaction As SQLiteTransaction
                Dim SQLiteConnString As String
                Dim i As Integer

                SQLiteConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                SQLiteConnection = New SQLiteConnection(SQLiteConnString)
                SQLiteTransaction = Nothing
                SQLiteCommand = New SQLiteCommand

                Try
                    SQLiteConnection.Open()
                    SQLiteTransaction = SQLiteConnection.BeginTransaction()

                    Dim TradeNetMessageObj As ITradeNetMessage
                    TradeNetMessageObj = New TradeNetMessageDC
                    TradeNetMessageObj.Save(SQLiteTransaction, Me.TradeNetMessage)
                    TradeNetMessageObj = Nothing

                    Dim HeaderObj As IHeader
                    HeaderObj = New HeaderDC
                    HeaderObj.Save(SQLiteTransaction, Me.Header)
                    HeaderObj = Nothing

                    ' Same filter and numbering as the SQLEXPRESS branch. An entry missing
                    ' JobNumber, CRNumber or UserID is skipped.
                    For i = 0 To Me.HeaderRemarks.Length - 1
                        Dim ObjHeaderRemarks As IHeaderRemarks
                        ObjHeaderRemarks = New HeaderRemarksDC()

                        If Not IsNothing(Me.HeaderRemarks(i).JobNumber) And Not IsNothing(Me.HeaderRemarks(i).CRNumber) And Not IsNothing(Me.HeaderRemarks(i).UserID) Then
                            If Len(Me.HeaderRemarks(i).JobNumber) <> 0 And Len(Me.HeaderRemarks(i).CRNumber) <> 0 And Len(Me.HeaderRemarks(i).UserID) <> 0 Then
                                If Me.HeaderRemarks(i).SequenceNumber = 0 Then
                                    Me.HeaderRemarks(i).SequenceNumber = CInt(i + 1)
                                End If
                                ObjHeaderRemarks.Save(SQLiteTransaction, Me.HeaderRemarks(i))
                                Dim ObjItem As IItem
                                ObjItem = Nothing
                            End If
                        End If
                    Next

                    For i = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC()

                        If Not IsNothing(Me.HeaderCustomsProcedureCode(i).JobNumber) And Not IsNothing(Me.HeaderCustomsProcedureCode(i).CRNumber) And Not IsNothing(Me.HeaderCustomsProcedureCode(i).UserID) Then
                            If Len(Me.HeaderCustomsProcedureCode(i).JobNumber) <> 0 And Len(Me.HeaderCustomsProcedureCode(i).CRNumber) <> 0 And Len(Me.HeaderCustomsProcedureCode(i).UserID) <> 0 Then
                                If Me.HeaderCustomsProcedureCode(i).SequenceNumber = 0 Then
                                    Me.HeaderCustomsProcedureCode(i).SequenceNumber = CInt(i + 1)
                                End If

                                objHeaderCustomsProcedureCode.Save(SQLiteTransaction, Me.HeaderCustomsProcedureCode(i))
                                objHeaderCustomsProcedureCode = Nothing
                            End If
                        End If


                    Next

                    ' The certificate is saved only when its three key fields are non-empty. There
                    ' is no trimming here, so spaces count as present.
                    If Not IsNothing(Me.Certificate.JobNumber) And Not IsNothing(Me.Certificate.CRNumber) And Not IsNothing(Me.Certificate.UserID) Then
                        If Len(Me.Certificate.JobNumber) <> 0 And Len(Me.Certificate.CRNumber) <> 0 And Len(Me.Certificate.UserID) <> 0 Then
                            Dim CertificateObj As ICertificate
                            CertificateObj = New CertificateDC
                            CertificateObj.Save(SQLiteTransaction, Me.Certificate)
                            CertificateObj = Nothing
                        End If
                    End If

                    Dim ObjCargo As ICargo
                    ObjCargo = New CargoDC
                    ObjCargo.Save(SQLiteTransaction, Me.Cargo)
                    ObjCargo = Nothing

                    For i = 0 To Me.CargoTransportEquipments.Length - 1
                        Dim CargoTransportEquipmentObj As ICargoTransportEquipment
                        CargoTransportEquipmentObj = New CargoTransportEquipmentDC
                        CargoTransportEquipmentObj.Save(SQLiteTransaction, Me.CargoTransportEquipments(i))
                        CargoTransportEquipmentObj = Nothing
                    Next

                    For i = 0 To Me.Transports.Length - 1
                        Dim TransportObj As ITransport
                        TransportObj = New TransportDC
                        TransportObj.Save(SQLiteTransaction, Me.Transports(i))
                        TransportObj = Nothing
                    Next

                    For i = 0 To Me.Parties.Length - 1
                        Dim PartyObj As IParty
                        PartyObj = New PartyDC
                        PartyObj.Save(SQLiteTransaction, Me.Parties(i))
                        PartyObj = Nothing
                    Next

                    For i = 0 To Me.Licences.Length - 1
                        Dim Licence As ILicence
                        Licence = New LicenceDC

                        If Not IsNothing(Me.Licences(i).JobNumber) And Not IsNothing(Me.Licences(i).CRNumber) And Not IsNothing(Me.Licences(i).UserID) Then
                            If Len(Me.Licences(i).JobNumber) <> 0 And Len(Me.Licences(i).CRNumber) <> 0 And Len(Me.Licences(i).UserID) <> 0 Then
                                If Me.Licences(i).SequenceNumber = 0 Then
                                    Me.Licences(i).SequenceNumber = CInt(i + 1)
                                End If
                                Licence.Save(SQLiteTransaction, Me.Licences(i))
                                Licence = Nothing
                            End If
                        End If


                    Next

                    For i = 0 To Me.SupportingDocumentReferences.Length - 1
                        Dim SupportingDocRefObj As ISupportingDocRef
                        SupportingDocRefObj = New SupportingDocRefDC()

                        If Not IsNothing(Me.SupportingDocumentReferences(i).JobNumber) And Not IsNothing(Me.SupportingDocumentReferences(i).CRNumber) And Not IsNothing(Me.SupportingDocumentReferences(i).UserID) Then
                            If Len(Me.SupportingDocumentReferences(i).JobNumber) <> 0 And Len(Me.SupportingDocumentReferences(i).CRNumber) <> 0 And Len(Me.SupportingDocumentReferences(i).UserID) <> 0 Then
                                If Me.SupportingDocumentReferences(i).SequenceNumber = 0 Then
                                    Me.SupportingDocumentReferences(i).SequenceNumber = CInt(i + 1)
                                End If
                                SupportingDocRefObj.Save(SQLiteTransaction, Me.SupportingDocumentReferences(i))
                                SupportingDocRefObj = Nothing
                            End If
                        End If

                    Next

                    For i = 0 To Me.Items.Length - 1
                        Dim ObjItem As IItem
                        ObjItem = New ItemDC
                        If Not IsNothing(Me.Items(i).JobNumber) And Not IsNothing(Me.Items(i).CRNumber) And Not IsNothing(Me.Items(i).UserID) Then
                            If Len(Me.Items(i).JobNumber) <> 0 And Len(Me.Items(i).CRNumber) <> 0 And Len(Me.Items(i).UserID) <> 0 Then
                                If Me.Items(i).SequenceNumber = 0 Then
                                    Me.Items(i).SequenceNumber = CInt(i + 1)
                                End If
                                ObjItem.Save(SQLiteTransaction, Me.Items(i))
                                ObjItem = Nothing
                            End If
                        End If
                    Next

                    Dim SummaryObj As ISummary
                    SummaryObj = New SummaryDC
                    SummaryObj.Save(SQLiteTransaction, Me.Summary)
                    SummaryObj = Nothing

                    SQLiteTransaction.Commit()
                    SQLiteTransaction = Nothing

                    SQLiteCommand = Nothing

                    SQLiteConnection.Close()

                Catch SQLiteException As SQLite.SQLiteException
                    If SQLiteTransaction IsNot Nothing Then SQLiteTransaction.Rollback()
                    SQLiteTransaction = Nothing

                    ' The provider's own message is shown, since no lookup is made for SQLite
                    ' errors.
                    MessageBox.Show("Outward - " & SQLiteException.Message, "Save Outward")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteException)
                    End If
                    ErrorDatabase.LogException(SQLiteException)
                    SQLiteConnection.Close()
                    Throw SQLiteException

                Catch Ex As Exception
                    If SQLiteTransaction IsNot Nothing Then SQLiteTransaction.Rollback()
                    SQLiteTransaction = Nothing
                    SQLiteConnection.Close()
                    Throw Ex

                End Try

            Case Else
                ' An unknown database type saves nothing and raises an error after the message, so
                ' the caller cannot take this for a successful save.
                MessageBox.Show("Please check configuration.")
                Throw New InvalidOperationException("Please check configuration.")

        End Select

    End Sub
#End Region

End Class
