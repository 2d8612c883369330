Imports MySql.Data.MySqlClient
Imports TradEConnectDC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports System.Windows.Forms

Partial Public Class OutwardDC

    Inherits MarshalByRefObject
    Implements IOutward

#Region "Developer Defined Function"

    ''' <summary>
    ''' Replaces every stored record of one job, identified by job number, CR number and user ID,
    ''' with the parts in sOutward. The engine named by the database type picks the branch. In each
    ''' branch all deletes and saves share one transaction, so the old record set stays in place if
    ''' any step fails.
    ''' </summary>
    Public Sub Update(ByVal sOutward As QuareVel.Shared.Structures.structOutward, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IOutward.Update

        ' The value must be exactly "MySQL", "SQLEXPRESS" or "SQLite" to reach a branch. Any other
        ' value falls through to Case Else.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' Every part is copied onto the instance before the engine is checked, so the instance
        ' holds the new data even when no branch runs. The save loops below read these copies, not
        ' sOutward.
        Me.TradeNetMessage = sOutward.TradeNetMessage
        Me.Header = sOutward.Header
        Me.HeaderRemarks = sOutward.HeaderRemarks
        Me.HeaderCustomsProcedureCode = sOutward.HeaderCustomsProcedureCode
        Me.Certificate = sOutward.Certificate
        Me.Cargo = sOutward.Cargo
        Me.CargoTransportEquipments = sOutward.CargoTransportEquipments
        Me.Transports = sOutward.Transports
        Me.Parties = sOutward.Parties
        Me.Licences = sOutward.Licences
        Me.SupportingDocumentReferences = sOutward.SupportingDocumentReferences
        Me.Items = sOutward.Items
        Me.Summary = sOutward.Summary

        ' The three branches repeat the same delete-then-save sequence. A change to the order or
        ' the filters has to be made in each branch.
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim myConnection As New MySqlConnection(myConnString)
                Dim myTrans As MySqlTransaction = Nothing

                Dim myCommand As New MySqlCommand

                Dim intCtr As Integer

                Try
                    myConnection.Open()
                    ' From here on every delete and save gets myTrans, so nothing is visible to
                    ' other connections until Commit.
                    myTrans = myConnection.BeginTransaction

                    'Delete Outward Records by Reference Number
                    Dim objTradeNetMessage As ITradeNetMessage = New TradeNetMessageDC
                    ' Every part of the job is deleted before anything is saved, so the saves
                    ' replace the old records rather than merging with them. A part that is empty
                    ' in sOutward ends up with no stored records.
                    objTradeNetMessage.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objHeader As IHeader = New HeaderDC
                    objHeader.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    Dim objHeaderRemarks As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim objCertificate As ICertificate = New CertificateDC
                    objCertificate.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCertificate = Nothing

                    Dim objCargo As ICargo = New CargoDC
                    objCargo.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    Dim objCargoTransportEquipment As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing

                    Dim objTransport As ITransport = New TransportDC
                    objTransport.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty = New PartyDC
                    objParty.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objLicence As ILicence = New LicenceDC
                    objLicence.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objLicence = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRef.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing

                    Dim objItem As IItem = New ItemDC
                    objItem.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary = New SummaryDC
                    objSummary.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    ' The save phase starts only after all deletes have run, so new rows cannot
                    ' collide with rows being replaced.
                    objTradeNetMessage.Save(myTrans, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing


                    ' Insert Header Record Fields
                    objHeader = New HeaderDC
                    objHeader.Save(myTrans, Me.Header)
                    objHeader = Nothing

                    ' An empty array runs the loop zero times. An array that is Nothing throws on
                    ' Length, which the general Catch handles with a rollback.
                    For intCtr = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        objHeaderRemarks.Save(myTrans, Me.HeaderRemarks(intCtr))
                        objHeaderRemarks = Nothing
                    Next
                    ' Insert Certificate Record Fields
                    objCertificate = New CertificateDC
                    objCertificate.Save(myTrans, Me.Certificate)
                    objCertificate = Nothing

                    ' Insert Cargo Record Field
                    objCargo = New CargoDC
                    objCargo.Save(myTrans, Me.Cargo)
                    objCargo = Nothing

                    ' Insert Cargo Transport Equipment Record Fields
                    For intCtr = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(myTrans, Me.CargoTransportEquipments(intCtr))
                        objCargoTransportEquipment = Nothing
                    Next

                    For intCtr = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(myTrans, Me.Transports(intCtr))
                        objTransport = Nothing
                    Next

                    For intCtr = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(myTrans, Me.Parties(intCtr))
                        objParty = Nothing
                    Next

                    For intCtr = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        objLicence.Save(myTrans, Me.Licences(intCtr))
                        objLicence = Nothing
                    Next

                    For intCtr = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        objSupportingDocRef.Save(myTrans, Me.SupportingDocumentReferences(intCtr))
                        objSupportingDocRef = Nothing
                    Next

                    For intCtr = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        objItem.Save(myTrans, Me.Items(intCtr))
                        objItem = Nothing
                    Next

                    objSummary = New SummaryDC
                    objSummary.Save(myTrans, Me.Summary)
                    objSummary = Nothing

                    ' Commit runs only after the last save. Any exception before this point leaves
                    ' the deletes uncommitted.
                    myTrans.Commit()
                    myTrans = Nothing

                    myCommand = Nothing

                    myConnection.Close()
                Catch objSqlExcept As MySqlException
                    ' The extra local log is written only for users in the Administrator role.
                    ' ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSqlExcept)

                    End If
                    TradEConnectDC.ErrorDatabase.LogException(objSqlExcept)
                    ' Rolling back undoes the deletes as well as any saves, so the job keeps its
                    ' previous records.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConnection.Close()
                    Throw objSqlExcept
                Catch ex As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConnection.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim myConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim myConnection As New SqlClient.SqlConnection(myConnString)
                Dim myTrans As SqlClient.SqlTransaction = Nothing

                Dim myCommand As New SqlClient.SqlCommand

                Dim intCtr As Integer

                Try
                    myConnection.Open()
                    ' Same transaction rule as the MySQL branch. Customs procedure codes are also
                    ' deleted and saved in this branch.
                    myTrans = myConnection.BeginTransaction

                    'Delete Outward Records by Reference Number
                    Dim objTradeNetMessage As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objHeader As IHeader = New HeaderDC
                    objHeader.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    Dim objHeaderRemarks As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCode.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCode = Nothing

                    Dim objCertificate As ICertificate = New CertificateDC
                    objCertificate.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCertificate = Nothing

                    Dim objCargo As ICargo = New CargoDC
                    objCargo.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    Dim objCargoTransportEquipment As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing

                    Dim objTransport As ITransport = New TransportDC
                    objTransport.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty = New PartyDC
                    objParty.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objLicence As ILicence = New LicenceDC
                    objLicence.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objLicence = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRef.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing

                    Dim objItem As IItem = New ItemDC
                    objItem.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary = New SummaryDC
                    objSummary.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(myTrans, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing


                    ' Insert Header Record Fields
                    objHeader = New HeaderDC
                    objHeader.Save(myTrans, Me.Header)
                    objHeader = Nothing

                    For intCtr = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' In VB a string that is Nothing compares equal to "", so a remark is
                        ' saved only when all three keys hold text. For example, job and CR set
                        ' but user ID Nothing is skipped by the Continue For. An entry whose three
                        ' keys are all Nothing is skipped silently.
                        If Not Me.HeaderRemarks(intCtr).JobNumber Is Nothing Or Not Me.HeaderRemarks(intCtr).CRNumber Is Nothing Or Not Me.HeaderRemarks(intCtr).UserID Is Nothing Then
                            If Me.HeaderRemarks(intCtr).JobNumber = "" Or Me.HeaderRemarks(intCtr).CRNumber = "" Or Me.HeaderRemarks(intCtr).UserID = "" Then
                                Continue For
                            End If
                            ' A sequence number of 0 is filled from the array position plus one.
                            ' For example, index 2 becomes 3. Skipped entries still use up their
                            ' position, so if index 1 is skipped the stored numbers are 1 and 3. A
                            ' non-zero number is kept, so index 0 set to 2 and index 1 left at 0
                            ' both store 2.
                            If Me.HeaderRemarks(intCtr).SequenceNumber = 0 Then
                                Me.HeaderRemarks(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objHeaderRemarks.Save(myTrans, Me.HeaderRemarks(intCtr))
                        End If
                        objHeaderRemarks = Nothing
                    Next

                    ' Procedure codes use the same rules as remarks: all three keys must hold
                    ' text, and a 0 sequence number becomes index plus one.
                    For intCtr = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                        If Not Me.HeaderCustomsProcedureCode(intCtr).JobNumber Is Nothing Or Not Me.HeaderCustomsProcedureCode(intCtr).CRNumber Is Nothing Or Not Me.HeaderCustomsProcedureCode(intCtr).UserID Is Nothing Then
                            If Me.HeaderCustomsProcedureCode(intCtr).JobNumber = "" Or Me.HeaderCustomsProcedureCode(intCtr).CRNumber = "" Or Me.HeaderCustomsProcedureCode(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.HeaderCustomsProcedureCode(intCtr).SequenceNumber = 0 Then
                                Me.HeaderCustomsProcedureCode(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objHeaderCustomsProcedureCode.Save(myTrans, Me.HeaderCustomsProcedureCode(intCtr))
                        End If
                        objHeaderCustomsProcedureCode = Nothing
                    Next

                    ' Insert Cargo Record Field
                    objCargo = New CargoDC
                    objCargo.Save(myTrans, Me.Cargo)
                    objCargo = Nothing

                    ' Insert Cargo Transport Equipment Record Fields
                    For intCtr = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(myTrans, Me.CargoTransportEquipments(intCtr))
                        objCargoTransportEquipment = Nothing
                    Next

                    ' The certificate is skipped when any of its three keys is Nothing. Otherwise
                    ' it is skipped only when all four trimmed fields are blank, so one non-blank
                    ' field is enough to save it.
                    If Me.Certificate.CRNumber Is Nothing Or Me.Certificate.JobNumber Is Nothing Or Me.Certificate.UserID Is Nothing Then
                    Else
                        If Len(Me.Certificate.CRNumber.Trim) = 0 And Len(Me.Certificate.JobNumber.Trim) = 0 And Len(Me.Certificate.UserID.Trim) = 0 And Len(Trim(Me.Certificate.ApplicationProductType)) = 0 Then
                        Else
                            objCertificate = New CertificateDC
                            objCertificate.Save(myTrans, Me.Certificate)
                            objCertificate = Nothing
                        End If
                    End If

                    ' Transports and parties are saved for every entry, with no key check and no
                    ' sequence fill.
                    For intCtr = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(myTrans, Me.Transports(intCtr))
                        objTransport = Nothing
                    Next

                    For intCtr = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(myTrans, Me.Parties(intCtr))
                        objParty = Nothing
                    Next

                    For intCtr = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        ' Licences follow the remark rules: all three keys must hold text, and a 0
                        ' sequence number becomes index plus one.
                        If Not Me.Licences(intCtr).JobNumber Is Nothing Or Not Me.Licences(intCtr).CRNumber Is Nothing Or Not Me.Licences(intCtr).UserID Is Nothing Then
                            If Me.Licences(intCtr).JobNumber = "" Or Me.Licences(intCtr).CRNumber = "" Or Me.Licences(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.Licences(intCtr).SequenceNumber = 0 Then
                                Me.Licences(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objLicence.Save(myTrans, Me.Licences(intCtr))
                        End If
                        objLicence = Nothing
                    Next

                    For intCtr = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        ' Supporting document references follow the same key and sequence rules as
                        ' licences.
                        If Not Me.SupportingDocumentReferences(intCtr).JobNumber Is Nothing Or Not Me.SupportingDocumentReferences(intCtr).CRNumber Is Nothing Or Not Me.SupportingDocumentReferences(intCtr).UserID Is Nothing Then
                            If Me.SupportingDocumentReferences(intCtr).JobNumber = "" Or Me.SupportingDocumentReferences(intCtr).CRNumber = "" Or Me.SupportingDocumentReferences(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.SupportingDocumentReferences(intCtr).SequenceNumber = 0 Then
                                Me.SupportingDocumentReferences(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objSupportingDocRef.Save(myTrans, Me.SupportingDocumentReferences(intCtr))
                        End If
                        objSupportingDocRef = Nothing
                    Next

                    For intCtr = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        If Not Me.Items(intCtr).JobNumber Is Nothing Or Not Me.Items(intCtr).CRNumber Is Nothing Or Not Me.Items(intCtr).UserID Is Nothing Then
                            ' Items are skipped only when all three keys are empty or Nothing,
                            ' because the test uses And. An item with just one key holding text is
                            ' still saved.
                            If Me.Items(intCtr).JobNumber = "" And Me.Items(intCtr).CRNumber = "" And Me.Items(intCtr).UserID = "" Then
                                Continue For
                            End If
                            ' Same fill as above. For example, the fourth item (index 3) with
                            ' number 0 is stored as 4.
                            If Me.Items(intCtr).SequenceNumber = 0 Then
                                Me.Items(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objItem.Save(myTrans, Me.Items(intCtr))
                        End If
                        objItem = Nothing
                    Next

                    ' The summary is saved last, after every item.
                    objSummary = New SummaryDC
                    objSummary.Save(myTrans, Me.Summary)
                    objSummary = Nothing

                    myTrans.Commit()
                    myTrans = Nothing

                    myCommand = Nothing

                    myConnection.Close()
                Catch SQLExp As SqlClient.SqlException
                    ' The rollback restores the deleted records as in the other branches.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    mstrErrorMessage = ""
                    ' The message is looked up by engine name and SQL Server error number. An
                    ' empty result means no text is known for that number.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExp.Number.ToString)
                    ' An empty lookup result falls back to a generic text. The user sees a message
                    ' box before the exception is passed on.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Update Outward")
                    Else
                        MessageBox.Show("Outward - " & mstrErrorMessage, "Update Outward")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExp)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLExp)
                    myConnection.Close()
                    Throw SQLExp
                Catch ex As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConnection.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim myConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim myConnection As New SQLite.SQLiteConnection(myConnString)
                Dim myTrans As SQLite.SQLiteTransaction = Nothing

                Dim myCommand As New SQLite.SQLiteCommand

                Dim intCtr As Integer

                Try
                    myConnection.Open()
                    ' Same transaction scope as the other branches. Procedure codes are deleted
                    ' and saved here too.
                    myTrans = myConnection.BeginTransaction

                    'Delete Outward Records by Reference Number
                    Dim objTradeNetMessage As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objHeader As IHeader = New HeaderDC
                    objHeader.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    Dim objHeaderRemarks As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCode.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCode = Nothing

                    Dim objCertificate As ICertificate = New CertificateDC
                    objCertificate.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCertificate = Nothing

                    Dim objCargo As ICargo = New CargoDC
                    objCargo.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    Dim objCargoTransportEquipment As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing

                    Dim objTransport As ITransport = New TransportDC
                    objTransport.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objTransport = Nothing

                    Dim objParty As IParty = New PartyDC
                    objParty.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objParty = Nothing

                    Dim objLicence As ILicence = New LicenceDC
                    objLicence.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objLicence = Nothing

                    Dim objSupportingDocRef As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRef.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRef = Nothing

                    Dim objItem As IItem = New ItemDC
                    objItem.DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    Dim objSummary As ISummary = New SummaryDC
                    objSummary.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(myTrans, Me.TradeNetMessage)
                    objTradeNetMessage = Nothing


                    ' Insert Header Record Fields
                    objHeader = New HeaderDC
                    objHeader.Save(myTrans, Me.Header)
                    objHeader = Nothing

                    For intCtr = 0 To Me.HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' Remarks use the same rule as the SQL Server branch: all three keys must
                        ' hold text, and a 0 sequence number becomes index plus one.
                        If Not Me.HeaderRemarks(intCtr).JobNumber Is Nothing Or Not Me.HeaderRemarks(intCtr).CRNumber Is Nothing Or Not Me.HeaderRemarks(intCtr).UserID Is Nothing Then
                            If Me.HeaderRemarks(intCtr).JobNumber = "" Or Me.HeaderRemarks(intCtr).CRNumber = "" Or Me.HeaderRemarks(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.HeaderRemarks(intCtr).SequenceNumber = 0 Then
                                Me.HeaderRemarks(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objHeaderRemarks.Save(myTrans, Me.HeaderRemarks(intCtr))
                        End If
                        objHeaderRemarks = Nothing
                    Next

                    For intCtr = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                        If Not Me.HeaderCustomsProcedureCode(intCtr).JobNumber Is Nothing Or Not Me.HeaderCustomsProcedureCode(intCtr).CRNumber Is Nothing Or Not Me.HeaderCustomsProcedureCode(intCtr).UserID Is Nothing Then
                            If Me.HeaderCustomsProcedureCode(intCtr).JobNumber = "" Or Me.HeaderCustomsProcedureCode(intCtr).CRNumber = "" Or Me.HeaderCustomsProcedureCode(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.HeaderCustomsProcedureCode(intCtr).SequenceNumber = 0 Then
                                Me.HeaderCustomsProcedureCode(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objHeaderCustomsProcedureCode.Save(myTrans, Me.HeaderCustomsProcedureCode(intCtr))
                        End If
                        objHeaderCustomsProcedureCode = Nothing
                    Next

                    ' Insert Cargo Record Field
                    objCargo = New CargoDC
                    objCargo.Save(myTrans, Me.Cargo)
                    objCargo = Nothing

                    ' Insert Cargo Transport Equipment Record Fields
                    For intCtr = 0 To Me.CargoTransportEquipments.Length - 1
                        objCargoTransportEquipment = New CargoTransportEquipmentDC
                        objCargoTransportEquipment.Save(myTrans, Me.CargoTransportEquipments(intCtr))
                        objCargoTransportEquipment = Nothing
                    Next

                    If Me.Certificate.CRNumber Is Nothing Or Me.Certificate.JobNumber Is Nothing Or Me.Certificate.UserID Is Nothing Then
                    Else
                        ' Here the certificate is saved only when none of the four trimmed fields
                        ' is blank. One blank field, such as ApplicationProductType, skips it.
                        If Len(Me.Certificate.CRNumber.Trim) = 0 Or Len(Me.Certificate.JobNumber.Trim) = 0 Or Len(Me.Certificate.UserID.Trim) = 0 Or Len(Trim(Me.Certificate.ApplicationProductType)) = 0 Then
                        Else
                            objCertificate = New CertificateDC
                            objCertificate.Save(myTrans, Me.Certificate)
                            objCertificate = Nothing
                        End If
                    End If

                    For intCtr = 0 To Me.Transports.Length - 1
                        objTransport = New TransportDC
                        objTransport.Save(myTrans, Me.Transports(intCtr))
                        objTransport = Nothing
                    Next

                    For intCtr = 0 To Me.Parties.Length - 1
                        objParty = New PartyDC
                        objParty.Save(myTrans, Me.Parties(intCtr))
                        objParty = Nothing
                    Next

                    For intCtr = 0 To Me.Licences.Length - 1
                        objLicence = New LicenceDC
                        If Not Me.Licences(intCtr).JobNumber Is Nothing Or Not Me.Licences(intCtr).CRNumber Is Nothing Or Not Me.Licences(intCtr).UserID Is Nothing Then
                            If Me.Licences(intCtr).JobNumber = "" Or Me.Licences(intCtr).CRNumber = "" Or Me.Licences(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.Licences(intCtr).SequenceNumber = 0 Then
                                Me.Licences(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objLicence.Save(myTrans, Me.Licences(intCtr))
                        End If
                        objLicence = Nothing
                    Next

                    For intCtr = 0 To Me.SupportingDocumentReferences.Length - 1
                        objSupportingDocRef = New SupportingDocRefDC
                        If Not Me.SupportingDocumentReferences(intCtr).JobNumber Is Nothing Or Not Me.SupportingDocumentReferences(intCtr).CRNumber Is Nothing Or Not Me.SupportingDocumentReferences(intCtr).UserID Is Nothing Then
                            If Me.SupportingDocumentReferences(intCtr).JobNumber = "" Or Me.SupportingDocumentReferences(intCtr).CRNumber = "" Or Me.SupportingDocumentReferences(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.SupportingDocumentReferences(intCtr).SequenceNumber = 0 Then
                                Me.SupportingDocumentReferences(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objSupportingDocRef.Save(myTrans, Me.SupportingDocumentReferences(intCtr))
                        End If
                        objSupportingDocRef = Nothing
                    Next

                    For intCtr = 0 To Me.Items.Length - 1
                        objItem = New ItemDC
                        If Not Me.Items(intCtr).JobNumber Is Nothing Or Not Me.Items(intCtr).CRNumber Is Nothing Or Not Me.Items(intCtr).UserID Is Nothing Then
                            ' Items are skipped only when all three keys are empty or Nothing, the
                            ' same And test as the SQL Server branch.
                            If Me.Items(intCtr).JobNumber = "" And Me.Items(intCtr).CRNumber = "" And Me.Items(intCtr).UserID = "" Then
                                Continue For
                            End If
                            If Me.Items(intCtr).SequenceNumber = 0 Then
                                Me.Items(intCtr).SequenceNumber = intCtr + 1
                            End If
                            objItem.Save(myTrans, Me.Items(intCtr))
                        End If
                        objItem = Nothing
                    Next

                    objSummary = New SummaryDC
                    objSummary.Save(myTrans, Me.Summary)
                    objSummary = Nothing

                    myTrans.Commit()
                    myTrans = Nothing

                    myCommand = Nothing

                    myConnection.Close()
                Catch SQLitExp As SQLite.SQLiteException
                    ' The rollback undoes the deletes as well, leaving the job's previous records
                    ' in place.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    ' The SQLite driver's own message text is shown directly, with no lookup by
                    ' error number.
                    MessageBox.Show("Outward - " & SQLitExp.Message, "Update Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLitExp)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLitExp)

                    myConnection.Close()
                    Throw SQLitExp
                Catch ex As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConnection.Close()
                    Throw ex
                End Try

            Case Else
                ' An unrecognised engine shows this message. No data is deleted or saved, and an
                ' error is raised so that the caller cannot take this for an update.
                MessageBox.Show("Please check configuration.")
                Throw New InvalidOperationException("Please check configuration.")
        End Select

    End Sub

#End Region

End Class
