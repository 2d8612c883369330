Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports RegReader = CalnoRix.Utilities

Partial Public Class InNonPaymentDC : Inherits MarshalByRefObject
    Implements IInNonPayment

#Region "Declaration"
    ''' <summary>
    ''' Holds the message text looked up for the most recent SQL Server error number.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

    ''' <summary>
    ''' One field per declaration section. The array fields start as Nothing, so their getters
    ''' return Nothing, not an empty array, until a value is assigned.
    ''' </summary>
    Private msTradeNetMessage As structTradeNetMessage
    Private msHeader As structHeader
    Private msHeaderRemark() As structHeaderRemarks
    Private msHeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode
    Private msCargo As structCargo
    Private msCargoTransportEquipment() As structCargoTransportEquipment
    Private msTransport() As structTransport
    Private msParty() As structParty
    Private msLicense() As structLicence
    Private msSupportingDocumentReference() As structSupportingDocumentReference
    Private msInvoice() As structInvoice
    Private msItem() As structItem
    Private msSummary As structSummary

#End Region

#Region "Properties"

    Public Property TradeNetMessage() As structTradeNetMessage Implements IInNonPayment.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal Value As structTradeNetMessage)
            msTradeNetMessage = Value
        End Set
    End Property
    Public Property Header() As structHeader Implements IInNonPayment.Header
        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property
    ''' <summary>
    ''' Array properties hand out and keep the same array reference. Changing an element through the
    ''' returned array changes this object's data without calling the setter.
    ''' </summary>
    Public Property HeaderRemarks() As structHeaderRemarks() Implements IInNonPayment.HeaderRemarks
        Get
            Return msHeaderRemark
        End Get
        Set(ByVal Value As structHeaderRemarks())
            msHeaderRemark = Value
        End Set
    End Property
    Public Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode() Implements IInNonPayment.HeaderCustomsProcedureCode
        Get
            Return msHeaderCustomsProcedureCode
        End Get
        Set(ByVal Value As structHeaderCustomsProcedureCode())
            msHeaderCustomsProcedureCode = Value
        End Set
    End Property
    Public Property Cargo() As structCargo Implements IInNonPayment.Cargo
        Get
            Return msCargo
        End Get
        Set(ByVal Value As structCargo)
            msCargo = Value
        End Set
    End Property
    Public Property CargoTransportEquipments() As structCargoTransportEquipment() Implements IInNonPayment.CargoTransportEquipments
        Get
            Return msCargoTransportEquipment
        End Get
        Set(ByVal Value As structCargoTransportEquipment())
            msCargoTransportEquipment = Value
        End Set
    End Property
    Public Property Transports() As structTransport() Implements IInNonPayment.Transports
        Get
            Return msTransport
        End Get
        Set(ByVal Value As structTransport())
            msTransport = Value
        End Set
    End Property
    Public Property Parties() As structParty() Implements IInNonPayment.Parties
        Get
            Return msParty
        End Get
        Set(ByVal Value As structParty())
            msParty = Value
        End Set
    End Property
    Public Property Licences() As structLicence() Implements IInNonPayment.Licences
        Get
            Return msLicense
        End Get
        Set(ByVal Value As structLicence())
            msLicense = Value
        End Set
    End Property
    Public Property SupportingDocumentReferences() As structSupportingDocumentReference() Implements IInNonPayment.SupportingDocumentReferences
        Get
            Return msSupportingDocumentReference
        End Get
        Set(ByVal Value As structSupportingDocumentReference())
            msSupportingDocumentReference = Value
        End Set
    End Property
    Public Property Invoices() As structInvoice() Implements IInNonPayment.Invoices
        Get
            Return msInvoice
        End Get
        Set(ByVal Value As structInvoice())
            msInvoice = Value
        End Set
    End Property
    Public Property Items() As structItem() Implements IInNonPayment.Items
        Get
            Return msItem
        End Get
        Set(ByVal Value As structItem())
            msItem = Value
        End Set
    End Property
    Public Property Summary() As structSummary Implements IInNonPayment.Summary
        Get
            Return msSummary
        End Get
        Set(ByVal Value As structSummary)
            msSummary = Value
        End Set
    End Property

#End Region

#Region "Event Consumers"
    ''' <summary>
    ''' Validates the sections this object currently holds by passing Me. Set the section properties
    ''' before calling, or the rules run against whatever was last assigned.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IBaseInterface.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns a new DataSet holding the header rows for one CR number and user. Fill names the
    ''' result table "Table". A query that matches nothing still yields that table with zero rows. A
    ''' caught database error or an unknown database type yields no table at all.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                              ByVal strUserID As String) As DataSet Implements IInNonPayment.LoadProxy
        Dim strDBType As String = RegReader.CalnoRixRegReader.getDatabaseType()
        Dim dsX As New DataSet

#Region "MySQL"
        ' The configured type is matched exactly and case-sensitively against "MySQL",
        ' "SQLEXPRESS" and "SQLite". Any other value falls through to the configuration message
        ' and an empty DataSet.
        If strDBType = "MySQL" Then
            Dim cmdX As MySql.Data.MySqlClient.MySqlCommand
            Dim connX As MySql.Data.MySqlClient.MySqlConnection
            Dim adapX As MySql.Data.MySqlClient.MySqlDataAdapter

            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            connX = New MySql.Data.MySqlClient.MySqlConnection(strConnection)
            cmdX = New MySql.Data.MySqlClient.MySqlCommand
            adapX = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdX)

            Try
                connX.Open()
                With cmdX
                    .Connection = connX
                    ' Two minutes before the command times out.
                    .CommandTimeout = 120
                    ' Both CR_Number and User_ID must match, so a CR number saved under another
                    ' user returns no rows.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                    ' MySQL Connector/NET binds ?-prefixed names here, while the SQL Server and
                    ' SQLite branches use @. The name in CommandText and in Parameters must be
                    ' spelled identically or the value is not bound.
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                ' A MySqlException is only logged here: no message is shown and dsX comes back
                ' without the header table. Callers should check Tables.Count before reading
                ' Tables(0).
                adapX.Fill(dsX)
                cmdX = Nothing

                connX.Close()
            Catch objExcept As MySql.Data.MySqlClient.MySqlException
                ' Local exception logging runs only when the Windows user is in the Administrators
                ' role. The ErrorDatabase log below is written for every user.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)
            Catch objExcept As Exception
                ' Exceptions other than database errors are not handled here and reach the caller.
                Throw objExcept
            Finally
                connX.Close()
            End Try
#End Region

#Region "SQL Server"
        ElseIf strDBType = "SQLEXPRESS" Then
            Dim cmdX As SqlClient.SqlCommand
            Dim connX As SqlClient.SqlConnection
            Dim adapX As SqlClient.SqlDataAdapter

            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            connX = New SqlClient.SqlConnection(strConnection)
            cmdX = New SqlClient.SqlCommand
            adapX = New SqlClient.SqlDataAdapter(cmdX)

            Try
                connX.Open()
                With cmdX
                    .Connection = connX
                    .CommandTimeout = 120
                    ' WITH(NOLOCK) reads without shared locks. This query does not wait on an open
                    ' Delete transaction, but it can return header rows that such a transaction
                    ' later removes or rolls back.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                adapX.Fill(dsX)
                cmdX = Nothing

                connX.Close()
            Catch objExcept As SqlClient.SqlException
                mstrErrorMessage = ""
                ' Looks up a message text for the SQL Server error number. A blank or
                ' whitespace-only result falls back to the generic text below.
                mstrErrorMessage = RegReader.CalnoRixError.GetXMLMessage(strDBType, objExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("In Non Payment - " & "Database SQL General Error." & "  Error has been logged.", "Load In Non Payment")
                Else
                    MessageBox.Show("In Non Payment - " & mstrErrorMessage, "Load In Non Payment")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)
            Catch objExcept As Exception
                Throw objExcept
            Finally
                connX.Close()
            End Try
#End Region

#Region "SQLite"
        ElseIf strDBType = "SQLite" Then
            Dim cmdX As System.Data.SQLite.SQLiteCommand
            Dim connX As System.Data.SQLite.SQLiteConnection
            Dim adapX As System.Data.SQLite.SQLiteDataAdapter

            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            connX = New System.Data.SQLite.SQLiteConnection(strConnection)
            cmdX = New System.Data.SQLite.SQLiteCommand
            adapX = New System.Data.SQLite.SQLiteDataAdapter(cmdX)

            Try
                connX.Open()
                With cmdX
                    .Connection = connX
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                adapX.Fill(dsX)
                cmdX = Nothing

                connX.Close()
            Catch objExcept As System.Data.SQLite.SQLiteException
                ' SQLite errors show the provider's own message text, not a looked-up one.
                MessageBox.Show("In Non Payment - " & objExcept.Message, "Load In Non Payment")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)
            Catch objExcept As Exception
                Throw objExcept
            Finally
                connX.Close()
            End Try
#End Region

        Else
            ' No database call is made and the returned DataSet has no tables.
            MessageBox.Show("Please check configuration.")
        End If

        Return dsX
    End Function

    ''' <summary>
    ''' Same lookup as the two-argument overload, narrowed further by Message_Type. A type with no
    ''' matching rows gives an empty table rather than an error.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                              ByVal strUserID As String, _
                              ByVal strMessageType As String) As DataSet Implements IInNonPayment.LoadProxy
        Dim strDBType As String = RegReader.CalnoRixRegReader.getDatabaseType()
        Dim dsX As New DataSet

#Region "MySQL"
        If strDBType = "MySQL" Then
            Dim cmdX As MySql.Data.MySqlClient.MySqlCommand
            Dim connX As MySql.Data.MySqlClient.MySqlConnection
            Dim adapX As MySql.Data.MySqlClient.MySqlDataAdapter

            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            connX = New MySql.Data.MySqlClient.MySqlConnection(strConnection)
            cmdX = New MySql.Data.MySqlClient.MySqlCommand
            adapX = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdX)

            Try
                connX.Open()
                With cmdX
                    .Connection = connX
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                End With
                adapX.Fill(dsX)
                cmdX = Nothing

                connX.Close()
            Catch objExcept As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)
            Catch objExcept As Exception
                Throw objExcept
            Finally
                connX.Close()
            End Try
#End Region

#Region "SQL Server"
        ElseIf strDBType = "SQLEXPRESS" Then
            Dim cmdX As SqlClient.SqlCommand
            Dim connX As SqlClient.SqlConnection
            Dim adapX As SqlClient.SqlDataAdapter

            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            connX = New SqlClient.SqlConnection(strConnection)
            cmdX = New SqlClient.SqlCommand
            adapX = New SqlClient.SqlDataAdapter(cmdX)

            Try
                connX.Open()
                With cmdX
                    .Connection = connX
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                adapX.Fill(dsX)
                cmdX = Nothing

                connX.Close()
            Catch objExcept As SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = RegReader.CalnoRixError.GetXMLMessage(strDBType, objExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("In Non Payment - " & "Database SQL General Error." & "  Error has been logged.", "Load In Non Payment")
                Else
                    MessageBox.Show("In Non Payment - " & mstrErrorMessage, "Load In Non Payment")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)
            Catch objExcept As Exception
                Throw objExcept
            Finally
                connX.Close()
            End Try
#End Region

#Region "SQLite"
        ElseIf strDBType = "SQLite" Then
            Dim cmdX As System.Data.SQLite.SQLiteCommand
            Dim connX As System.Data.SQLite.SQLiteConnection
            Dim adapX As System.Data.SQLite.SQLiteDataAdapter

            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            connX = New System.Data.SQLite.SQLiteConnection(strConnection)
            cmdX = New System.Data.SQLite.SQLiteCommand
            adapX = New System.Data.SQLite.SQLiteDataAdapter(cmdX)

            Try
                connX.Open()
                With cmdX
                    .Connection = connX
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                adapX.Fill(dsX)
                cmdX = Nothing

                connX.Close()
            Catch objExcept As System.Data.SQLite.SQLiteException
                MessageBox.Show("In Non Payment - " & objExcept.Message, "Load In Non Payment")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)
            Catch objExcept As Exception
                Throw objExcept
            Finally
                connX.Close()
            End Try
#End Region

        Else
            MessageBox.Show("Please check configuration.")
        End If

        Return dsX
    End Function

    ''' <summary>
    ''' Removes every section of one declaration. strJobNumber, strCRNumber and strUserID are passed
    ''' unchanged to each section component, so every section is deleted under the same key. Unlike
    ''' LoadProxy, database errors are rethrown here after rollback.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements IInNonPayment.Delete
        Dim strDBType As String = RegReader.CalnoRixRegReader.getDatabaseType()

#Region "MySQL"
        If strDBType = "MySQL" Then
            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            Dim cmdX As MySql.Data.MySqlClient.MySqlCommand
            Dim connX As MySql.Data.MySqlClient.MySqlConnection
            Dim objTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

            connX = New MySql.Data.MySqlClient.MySqlConnection(strConnection)
            cmdX = New MySql.Data.MySqlClient.MySqlCommand
            Try
                connX.Open()
                ' Every section component below gets this transaction, so each must run its
                ' statement on connX. A failure at any step leaves all sections of the declaration
                ' in place.
                objTrans = connX.BeginTransaction

                '---Delete TradeNet Message ---
                Dim objTN As ITradeNetMessage = New TradeNetMessageDC
                objTN.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objTN = Nothing

                '---Delete Header---
                Dim objH As IHeader = New HeaderDC
                objH.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objH = Nothing

                '---Delete HeaderRemarks---
                Dim objHR As IHeaderRemarks = New HeaderRemarksDC
                objHR.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objHR = Nothing

                '----Delete Cargo---
                Dim objC As ICargo = New CargoDC
                objC.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objC = Nothing

                '----Delete CargoTransportEquipment---
                Dim objCTE As ICargoTransportEquipment = New CargoTransportEquipmentDC
                objCTE.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objCTE = Nothing

                '----Delete Transport---
                Dim objT As ITransport = New TransportDC
                objT.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objT = Nothing

                '----Delete Party---
                Dim objP As IParty = New PartyDC
                objP.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objP = Nothing

                '----Delete Licence---
                Dim objL As ILicence = New LicenceDC
                objL.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objL = Nothing

                '----Delete SupportingDocRef---
                Dim objSDR As ISupportingDocRef = New SupportingDocRefDC
                objSDR.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objSDR = Nothing

                '---Delete Invoice---
                Dim objI As IInvoice = New InvoiceDC
                objI.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objI = Nothing

                '---Delete Item---
                Dim objItm As IItem = New ItemDC
                objItm.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objItm = Nothing

                '----Delete Summary---
                Dim objS As ISummary = New SummaryDC
                objS.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objS = Nothing

                ' Commit happens only after the summary step. Until then none of the deletions are
                ' committed, so a failure in a later section still keeps the earlier ones.
                objTrans.Commit()
                objTrans = Nothing
                cmdX = Nothing

                connX.Close()

            Catch objExcept As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)

                ' Rolling back undoes every section already deleted in this call, because all
                ' components shared objTrans. The exception is then rethrown, so the caller knows
                ' nothing was removed.
                If objTrans IsNot Nothing Then objTrans.Rollback()
                objTrans = Nothing

                connX.Close()
                Throw objExcept
            Catch objExcept As Exception
                If objTrans IsNot Nothing Then objTrans.Rollback()
                objTrans = Nothing
                connX.Close()
                Throw objExcept
            End Try

#End Region

#Region "SQL Server"
        ElseIf strDBType = "SQLEXPRESS" Then
            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            Dim cmdX As SqlClient.SqlCommand
            Dim connX As SqlClient.SqlConnection
            Dim objTrans As SqlClient.SqlTransaction = Nothing

            connX = New SqlClient.SqlConnection(strConnection)
            cmdX = New SqlClient.SqlCommand
            Try
                connX.Open()
                objTrans = connX.BeginTransaction

                '---Delete TradeNet Message ---
                Dim objTN As ITradeNetMessage = New TradeNetMessageDC
                objTN.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objTN = Nothing

                '---Delete Header---
                Dim objH As IHeader = New HeaderDC
                objH.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objH = Nothing

                '---Delete HeaderRemarks---
                Dim objHR As IHeaderRemarks = New HeaderRemarksDC
                objHR.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objHR = Nothing

                '---Delete Header Custom Procedure Code---
                Dim objHCPC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                ' Header customs procedure code rows are deleted inside the same transaction as
                ' the other sections.
                objHCPC.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objHCPC = Nothing

                '----Delete Cargo---
                Dim objC As ICargo = New CargoDC
                objC.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objC = Nothing

                '----Delete CargoTransportEquipment---
                Dim objCTE As ICargoTransportEquipment = New CargoTransportEquipmentDC
                objCTE.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objCTE = Nothing

                '----Delete Transport---
                Dim objT As ITransport = New TransportDC
                objT.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objT = Nothing

                '----Delete Party---
                Dim objP As IParty = New PartyDC
                objP.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objP = Nothing

                '----Delete Licence---
                Dim objL As ILicence = New LicenceDC
                objL.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objL = Nothing

                '----Delete SupportingDocRef---
                Dim objSDR As ISupportingDocRef = New SupportingDocRefDC
                objSDR.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objSDR = Nothing

                '---Delete Invoice---
                Dim objI As IInvoice = New InvoiceDC
                objI.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objI = Nothing

                '---Delete Item---
                Dim objItm As IItem = New ItemDC
                objItm.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objItm = Nothing

                '----Delete Summary---
                Dim objS As ISummary = New SummaryDC
                objS.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objS = Nothing

                objTrans.Commit()
                objTrans = Nothing
                cmdX = Nothing

                connX.Close()

            Catch objExcept As SqlClient.SqlException
                ' The message is cleared first so a failed lookup cannot show text left over from
                ' an earlier error.
                mstrErrorMessage = ""
                mstrErrorMessage = RegReader.CalnoRixError.GetXMLMessage(strDBType, objExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("In Non Payment - " & "Database SQL General Error." & "  Error has been logged.", "Delete In Non Payment")
                Else
                    MessageBox.Show("In Non Payment - " & mstrErrorMessage, "Delete In Non Payment")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)

                ' Same as the MySQL branch: this undoes every section deleted so far, then the
                ' original exception is rethrown.
                If objTrans IsNot Nothing Then objTrans.Rollback()
                objTrans = Nothing

                connX.Close()
                Throw objExcept
            Catch objExcept As Exception
                If objTrans IsNot Nothing Then objTrans.Rollback()
                objTrans = Nothing
                connX.Close()

                Throw objExcept
            End Try
#End Region

#Region "SQLite"
        ElseIf strDBType = "SQLite" Then
            Dim strConnection As String = RegReader.CalnoRixRegReader.getConnString(strDBType, "")
            Dim cmdX As System.Data.SQLite.SQLiteCommand
            Dim connX As System.Data.SQLite.SQLiteConnection
            Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing

            connX = New System.Data.SQLite.SQLiteConnection(strConnection)
            cmdX = New System.Data.SQLite.SQLiteCommand
            Try
                connX.Open()
                objTrans = connX.BeginTransaction

                '---Delete TradeNet Message ---
                Dim objTN As ITradeNetMessage = New TradeNetMessageDC
                objTN.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objTN = Nothing

                '---Delete Header---
                Dim objH As IHeader = New HeaderDC
                objH.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objH = Nothing

                '---Delete HeaderRemarks---
                Dim objHR As IHeaderRemarks = New HeaderRemarksDC
                objHR.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objHR = Nothing

                '---Delete Header Custom Procedure Code---
                Dim objHCPC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                objHCPC.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objHCPC = Nothing

                '----Delete Cargo---
                Dim objC As ICargo = New CargoDC
                objC.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objC = Nothing

                '----Delete CargoTransportEquipment---
                Dim objCTE As ICargoTransportEquipment = New CargoTransportEquipmentDC
                objCTE.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objCTE = Nothing

                '----Delete Transport---
                Dim objT As ITransport = New TransportDC
                objT.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objT = Nothing

                '----Delete Party---
                Dim objP As IParty = New PartyDC
                objP.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objP = Nothing

                '----Delete Licence---
                Dim objL As ILicence = New LicenceDC
                objL.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objL = Nothing

                '----Delete SupportingDocRef---
                Dim objSDR As ISupportingDocRef = New SupportingDocRefDC
                objSDR.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objSDR = Nothing

                '---Delete Invoice---
                Dim objI As IInvoice = New InvoiceDC
                objI.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objI = Nothing

                '---Delete Item---
                Dim objItm As IItem = New ItemDC
                objItm.DeleteRecords(objTrans, strJobNumber, strCRNumber, strUserID)
                objItm = Nothing

                '----Delete Summary---
                Dim objS As ISummary = New SummaryDC
                objS.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                objS = Nothing

                objTrans.Commit()
                objTrans = Nothing
                cmdX = Nothing

                connX.Close()

            Catch objExcept As System.Data.SQLite.SQLiteException
                MessageBox.Show("In Non Payment - " & objExcept.Message, "Delete In Non Payment")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    RegReader.CalnoRixExceptionEvent.LogNoPrompt(objExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(objExcept)

                ' Same as the MySQL branch: this undoes every section deleted so far, then the
                ' original exception is rethrown.
                If objTrans IsNot Nothing Then objTrans.Rollback()
                objTrans = Nothing

                connX.Close()
                Throw objExcept
            Catch objExcept As Exception
                If objTrans IsNot Nothing Then objTrans.Rollback()
                objTrans = Nothing
                connX.Close()

                Throw objExcept
            End Try
#End Region

        Else
            ' For an unknown database type nothing is deleted and no exception is raised, so the
            ' caller gets no sign that the declaration is still there.
            MessageBox.Show("Please check configuration.")
        End If

    End Sub
#End Region

End Class
