Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Imports CalnoRix.Utilities
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC
Imports System.Windows.Forms
''' <summary>
''' Data-access class for one transhipment movement declaration. It holds the declaration's parts as
''' properties, reads header rows, and deletes a whole declaration. Each method asks the registry
''' reader which database type is configured, so one build serves MySQL, SQL Server Express and
''' SQLite. Because it inherits MarshalByRefObject, callers in another application domain work with
''' it through a proxy rather than a copy.
''' </summary>
Public Class TranshipmentMovementDC
    Inherits MarshalByRefObject
    Implements ITranshipmentMovement


    ''' <summary>
    ''' Holds the text found for the most recent SQL Server error. It is overwritten in every SQL
    ''' Server catch block of this class.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' The single-valued parts of a declaration sit in scalar fields, and the repeating parts in
    ''' arrays. An array field stays Nothing until its property is assigned, so check it before
    ''' iterating.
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
    Private msItem() As structItem
    Private msSummary As structSummary


    Public Property TradeNetMessage() As structTradeNetMessage Implements ITranshipmentMovement.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal vNewValue As structTradeNetMessage)
            msTradeNetMessage = vNewValue
        End Set
    End Property

    Public Property Header() As structHeader Implements ITranshipmentMovement.Header
        Get
            Return msHeader
        End Get
        Set(ByVal vNewValue As structHeader)
            msHeader = vNewValue
        End Set
    End Property

    Public Property HeaderRemarks() As structHeaderRemarks() Implements ITranshipmentMovement.HeaderRemarks
        Get
            Return msHeaderRemark
        End Get
        Set(ByVal vNewValue() As structHeaderRemarks)
            msHeaderRemark = vNewValue
        End Set
    End Property

    Public Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode() Implements ITranshipmentMovement.HeaderCustomsProcedureCode
        Get
            Return msHeaderCustomsProcedureCode
        End Get
        Set(ByVal vNewValue() As structHeaderCustomsProcedureCode)
            msHeaderCustomsProcedureCode = vNewValue
        End Set
    End Property

    Public Property Cargo() As structCargo Implements ITranshipmentMovement.Cargo
        Get
            Return msCargo
        End Get
        Set(ByVal vNewValue As structCargo)
            msCargo = vNewValue
        End Set
    End Property

    Public Property CargoTransportEquipments() As structCargoTransportEquipment() Implements ITranshipmentMovement.CargoTransportEquipments
        Get
            Return msCargoTransportEquipment
        End Get
        Set(ByVal vNewValue() As structCargoTransportEquipment)
            msCargoTransportEquipment = vNewValue
        End Set
    End Property

    Public Property Transports() As structTransport() Implements ITranshipmentMovement.Transports
        Get
            Return msTransport
        End Get
        Set(ByVal vNewValue() As structTransport)
            msTransport = vNewValue
        End Set
    End Property


    Public Property Parties() As structParty() Implements ITranshipmentMovement.Parties
        Get
            Return msParty
        End Get
        Set(ByVal vNewValue() As structParty)
            msParty = vNewValue
        End Set
    End Property

    Public Property Licences() As structLicence() Implements ITranshipmentMovement.Licences
        Get
            Return msLicense
        End Get
        Set(ByVal vNewValue() As structLicence)
            msLicense = vNewValue
        End Set
    End Property

    Public Property SupportingDocumentReferences() As structSupportingDocumentReference() Implements ITranshipmentMovement.SupportingDocumentReferences
        Get
            Return msSupportingDocumentReference
        End Get
        Set(ByVal vNewValue() As structSupportingDocumentReference)
            msSupportingDocumentReference = vNewValue
        End Set
    End Property

    Public Property Items() As structItem() Implements ITranshipmentMovement.Items
        Get
            Return msItem
        End Get
        Set(ByVal vNewValue() As structItem)
            msItem = vNewValue
        End Set
    End Property

    Public Property Summary() As structSummary Implements ITranshipmentMovement.Summary
        Get
            Return msSummary
        End Get
        Set(ByVal vNewValue As structSummary)
            msSummary = vNewValue
        End Set
    End Property

    Public Function GetBusinessRules() As BusinessErrors Implements ITranshipmentMovement.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

#Region "Load"
    ''' <summary>
    ''' Returns the header rows of the declaration for one registration number and user, with no
    ''' filter on message type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy


        Dim objMySQLConn As MySqlConnection
        Dim myCommand As MySqlCommand = Nothing
        Dim myDataAdapter As MySqlDataAdapter
        Dim strMySQLConn As String

        Dim objSQLConn As SqlConnection
        Dim objSQLComm As SqlCommand
        Dim objSQLDR As SqlDataAdapter
        Dim strSQLConn As String


        Dim objSQLiteConn As SQLiteConnection
        Dim objSQLiteComm As SQLiteCommand
        Dim objSQLiteDR As SQLiteDataAdapter
        Dim strSQLiteConn As String

        Dim objDataSet As New DataSet
        Dim strDBType As String

        ' The configured type must match "MySQL", "SQLEXPRESS" or "SQLite" exactly, because Select
        ' Case compares the strings as written.
        strDBType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDBType
            Case "MySQL"
                strMySQLConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objMySQLConn = New MySqlConnection(strMySQLConn)
                myCommand = New MySqlCommand
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    objMySQLConn.Open()
                    With myCommand
                        .Connection = objMySQLConn
                        ' Allows up to 120 seconds for the query before the provider raises a
                        ' timeout exception.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET marks parameters with "?", while SqlClient and
                        ' SQLite use "@". The parameter names must match the prefix used in the
                        ' command text.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds one table named "Table". When no header matches, that table has
                    ' columns but no rows, so callers should check Rows.Count rather than the
                    ' table count.
                    myDataAdapter.Fill(objDataSet)
                    myCommand = Nothing
                    objMySQLConn.Close()
                Catch ex As MySqlException
                    ' The extra exception event is written only when the Windows user is in the
                    ' local Administrators role. ErrorDatabase logging below happens for every
                    ' user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The database exception is logged here and not rethrown. The method then
                    ' returns a DataSet that is empty, so a caller cannot tell a failed read from
                    ' a declaration with no header rows.
                    ErrorDatabase.LogException(ex)
                    objMySQLConn.Close()
                Catch ex As Exception
                    objMySQLConn.Close()
                    ' Only exceptions that are not from the provider propagate to the caller.
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                strSQLConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objSQLConn = New SqlConnection(strSQLConn)
                objSQLComm = New SqlCommand
                objSQLDR = New SqlDataAdapter(objSQLComm)

                Try
                    objSQLConn.Open()
                    With objSQLComm
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. Rows from uncommitted
                        ' transactions, such as a Delete still in progress, can be returned.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the parameter type from the .NET String, so the
                        ' values are sent as nvarchar.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objSQLDR.Fill(objDataSet)
                    objSQLComm = Nothing
                    objSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = "" 'Reset the error message
                    ' Looks up a user-facing message from the database type and the SQL Server
                    ' error number, for example "2627" for error 2627.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, ex.Number.ToString)

                    ' An empty lookup result falls back to a generic message. The full exception
                    ' is still logged below.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Transhipment Movement")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    objSQLConn.Close()
                Catch ex As Exception
                    objSQLConn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                strSQLiteConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objSQLiteConn = New SQLiteConnection(strSQLiteConn)
                objSQLiteComm = New SQLiteCommand
                objSQLiteDR = New SQLiteDataAdapter(objSQLiteComm)

                Try
                    objSQLiteConn.Open()
                    With objSQLiteComm
                        .Connection = objSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objSQLiteDR.Fill(objDataSet)
                    objSQLiteComm = Nothing
                    objSQLiteConn.Close()
                Catch ex As SQLiteException
                    ' SQLite has no message lookup, so the user sees the provider's own exception
                    ' text.
                    MessageBox.Show("Transhipment Movement - " & ex.Message, "Load Transhipment Movement")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    objSQLiteConn.Close()
                Catch ex As Exception
                    objSQLiteConn.Close()
                    Throw ex
                End Try
            ' For an unrecognised database type only a message box is shown, and an empty DataSet
            ' is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The caller always receives a DataSet and never Nothing, even after a database error or a
        ' configuration problem.
        Return objDataSet
    End Function

    ''' <summary>
    ''' Same as the two-argument overload, but the rows are also filtered on message type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements ITranshipmentMovement.LoadProxy

        Dim objMySQLConn As MySqlConnection
        Dim myCommand As MySqlCommand = Nothing
        Dim myDataAdapter As MySqlDataAdapter
        Dim strMySQLConn As String

        Dim objSQLConn As SqlConnection
        Dim objSQLComm As SqlCommand
        Dim objSQLDR As SqlDataAdapter
        Dim strSQLConn As String

        Dim objSQLiteConn As SQLiteConnection
        Dim objSQLiteComm As SQLiteCommand
        Dim objSQLiteDR As SQLiteDataAdapter
        Dim strSQLiteConn As String

        Dim objDataSet As New DataSet
        Dim strDBType As String

        strDBType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDBType
            Case "MySQL"
                strMySQLConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objMySQLConn = New MySqlConnection(strMySQLConn)
                myCommand = New MySqlCommand
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    objMySQLConn.Open()
                    With myCommand
                        .Connection = objMySQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    myDataAdapter.Fill(objDataSet)
                    myCommand = Nothing
                    objMySQLConn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    objMySQLConn.Close()
                Catch ex As Exception
                    objMySQLConn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                strSQLConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objSQLConn = New SqlConnection(strSQLConn)
                objSQLComm = New SqlCommand
                objSQLDR = New SqlDataAdapter(objSQLComm)

                Try
                    objSQLConn.Open()
                    With objSQLComm
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objSQLDR.Fill(objDataSet)
                    objSQLComm = Nothing
                    objSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = "" 'Reset the error message
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Transhipment Movement")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    objSQLConn.Close()
                Catch ex As Exception
                    objSQLConn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                strSQLiteConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objSQLiteConn = New SQLiteConnection(strSQLiteConn)
                objSQLiteComm = New SQLiteCommand
                objSQLiteDR = New SQLiteDataAdapter(objSQLiteComm)

                Try
                    objSQLiteConn.Open()
                    With objSQLiteComm
                        .Connection = objSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                         "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objSQLiteDR.Fill(objDataSet)
                    objSQLiteComm = Nothing
                    objSQLiteConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Transhipment Movement - " & ex.Message, "Load Transhipment Movement")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    objSQLiteConn.Close()
                Catch ex As Exception
                    objSQLiteConn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return objDataSet
    End Function

#End Region

    ''' <summary>
    ''' Deletes every part of one declaration, identified by job number, registration number and
    ''' user ID, inside a single transaction. Any exception rolls the transaction back and is
    ''' rethrown, so no partial delete is ever committed. Unlike LoadProxy, database errors here
    ''' reach the caller.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ITranshipmentMovement.Delete

        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objMySQLComm As MySqlCommand
        Dim objMySQLConn As MySqlConnection
        Dim strMySQLConn As String
        Dim objMySQLTran As MySqlTransaction

        Dim objCargoClass As ICargo
        Dim objCargoTransportEquipment As ICargoTransportEquipment
        Dim objHeaderClass As IHeader
        Dim objHeaderRemarksClass As IHeaderRemarks
        Dim objItemClass As IItem
        Dim objLicenceClass As ILicence
        Dim objPartyClass As IParty
        Dim objSummaryClass As ISummary
        Dim objSupportingDocRefClass As ISupportingDocRef
        Dim objTradeNetMessageClass As ITradeNetMessage
        Dim objTransportClass As ITransport

        Dim objSQLComm As SqlCommand
        Dim objSQLConn As SqlConnection
        Dim strSQLConn As String
        Dim objSQLTran As SqlTransaction

        Dim objSQLiteComm As SQLiteCommand
        Dim objSQLiteConn As SQLiteConnection
        Dim strSQLiteConn As String
        Dim objSQLiteTran As SQLiteTransaction

        ' Branching is the same as in LoadProxy. Each branch opens its own connection, and its
        ' transaction lives only for this call.
        Select Case strDBType
            Case "MySQL"
                strMySQLConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objMySQLConn = New MySqlConnection(strMySQLConn)
                objMySQLTran = Nothing
                objMySQLComm = New MySqlCommand

                Try
                    objMySQLConn.Open()
                    ' The transaction is started before any part is touched, and every part class
                    ' below receives it. Their deletes therefore commit or roll back together, and
                    ' a part class must not commit on its own.
                    objMySQLTran = objMySQLConn.BeginTransaction

                    ' The parts are deleted in this order, from the message down to the summary,
                    ' and each later delete runs in the same transaction after the earlier ones.
                    ' Keep the order the same across the database branches when adding a part.
                    objTradeNetMessageClass = New TradeNetMessageDC
                    objTradeNetMessageClass.Delete(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageClass = Nothing

                    objHeaderClass = New HeaderDC
                    objHeaderClass.Delete(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderClass = Nothing

                    objHeaderRemarksClass = New HeaderRemarksDC
                    objHeaderRemarksClass.DeleteRecords(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksClass = Nothing

                    objCargoClass = New CargoDC
                    objCargoClass.Delete(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objCargoClass = Nothing

                    objCargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing

                    objTransportClass = New TransportDC
                    objTransportClass.DeleteRecords(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objTransportClass = Nothing

                    objPartyClass = New PartyDC
                    objPartyClass.DeleteRecords(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objPartyClass = Nothing

                    objLicenceClass = New LicenceDC
                    objLicenceClass.DeleteRecords(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objLicenceClass = Nothing

                    objSupportingDocRefClass = New SupportingDocRefDC
                    objSupportingDocRefClass.DeleteRecords(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefClass = Nothing

                    objItemClass = New ItemDC
                    objItemClass.DeleteRecords(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objItemClass = Nothing

                    objSummaryClass = New SummaryDC
                    objSummaryClass.Delete(objMySQLTran, strJobNumber, strCRNumber, strUserID)
                    objSummaryClass = Nothing

                    ' Commit is reached only after every part delete has returned without an
                    ' exception.
                    objMySQLTran.Commit()
                    objMySQLTran = Nothing
                    objMySQLComm = Nothing
                    objMySQLConn.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    ' The database error is logged first, then the whole transaction is undone,
                    ' then the error is rethrown to the caller.
                    If objMySQLTran IsNot Nothing Then objMySQLTran.Rollback()
                    objMySQLTran = Nothing
                    objMySQLConn.Close()
                    Throw ex
                Catch ex As Exception
                    If objMySQLTran IsNot Nothing Then objMySQLTran.Rollback()
                    objMySQLTran = Nothing
                    objMySQLConn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                strSQLConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objSQLConn = New SqlConnection(strSQLConn)
                objSQLTran = Nothing
                objSQLComm = New SqlCommand

                Try
                    objSQLConn.Open()
                    objSQLTran = objSQLConn.BeginTransaction

                    objTradeNetMessageClass = New TradeNetMessageDC
                    objTradeNetMessageClass.Delete(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageClass = Nothing

                    objHeaderClass = New HeaderDC
                    objHeaderClass.Delete(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderClass = Nothing

                    objHeaderRemarksClass = New HeaderRemarksDC
                    objHeaderRemarksClass.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksClass = Nothing

                    Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode
                    objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCode.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCode = Nothing

                    objCargoClass = New CargoDC
                    objCargoClass.Delete(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objCargoClass = Nothing

                    objCargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing

                    objTransportClass = New TransportDC
                    objTransportClass.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objTransportClass = Nothing

                    objPartyClass = New PartyDC
                    objPartyClass.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objPartyClass = Nothing

                    objLicenceClass = New LicenceDC
                    objLicenceClass.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objLicenceClass = Nothing

                    objSupportingDocRefClass = New SupportingDocRefDC
                    objSupportingDocRefClass.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefClass = Nothing

                    objItemClass = New ItemDC
                    objItemClass.DeleteRecords(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objItemClass = Nothing

                    objSummaryClass = New SummaryDC
                    objSummaryClass.Delete(objSQLTran, strJobNumber, strCRNumber, strUserID)
                    objSummaryClass = Nothing

                    objSQLTran.Commit()
                    objSQLTran = Nothing
                    objSQLComm = Nothing
                    objSQLConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = "" 'Reset the error message
                    ' The same error-number lookup as in LoadProxy, shown under the Delete
                    ' caption.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Delete Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Delete Transhipment Movement")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    If objSQLTran IsNot Nothing Then objSQLTran.Rollback()
                    objSQLTran = Nothing
                    objSQLConn.Close()
                    ' The user has already seen a message box, but the exception is still
                    ' rethrown, so the caller must handle it as well.
                    Throw ex
                Catch ex As Exception
                    If objSQLTran IsNot Nothing Then objSQLTran.Rollback()
                    objSQLTran = Nothing
                    objSQLConn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                strSQLiteConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                objSQLiteConn = New SQLiteConnection(strSQLiteConn)
                objSQLiteTran = Nothing
                objSQLiteComm = New SQLiteCommand

                Try
                    objSQLiteConn.Open()
                    objSQLiteTran = objSQLiteConn.BeginTransaction

                    objTradeNetMessageClass = New TradeNetMessageDC
                    objTradeNetMessageClass.Delete(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageClass = Nothing

                    objHeaderClass = New HeaderDC
                    objHeaderClass.Delete(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderClass = Nothing

                    objHeaderRemarksClass = New HeaderRemarksDC
                    objHeaderRemarksClass.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksClass = Nothing

                    Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode
                    objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCode.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCode = Nothing

                    objCargoClass = New CargoDC
                    objCargoClass.Delete(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objCargoClass = Nothing

                    objCargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipment.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipment = Nothing

                    objTransportClass = New TransportDC
                    objTransportClass.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objTransportClass = Nothing

                    objPartyClass = New PartyDC
                    objPartyClass.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objPartyClass = Nothing

                    objLicenceClass = New LicenceDC
                    objLicenceClass.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objLicenceClass = Nothing

                    objSupportingDocRefClass = New SupportingDocRefDC
                    objSupportingDocRefClass.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefClass = Nothing

                    objItemClass = New ItemDC
                    objItemClass.DeleteRecords(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objItemClass = Nothing

                    objSummaryClass = New SummaryDC
                    objSummaryClass.Delete(objSQLiteTran, strJobNumber, strCRNumber, strUserID)
                    objSummaryClass = Nothing

                    objSQLiteTran.Commit()
                    objSQLiteTran = Nothing
                    objSQLiteComm = Nothing
                    objSQLiteConn.Close()

                Catch ex As SQLiteException
                    MessageBox.Show("Transhipment Movement - " & ex.Message, "Delete Transhipment Movement")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    If objSQLiteTran IsNot Nothing Then objSQLiteTran.Rollback()
                    objSQLiteTran = Nothing
                    objSQLiteConn.Close()
                    Throw ex
                Catch ex As Exception
                    If objSQLiteTran IsNot Nothing Then objSQLiteTran.Rollback()
                    objSQLiteTran = Nothing
                    objSQLiteConn.Close()
                    Throw ex
                End Try
            ' With an unrecognised database type nothing is deleted and no exception is raised. A
            ' caller cannot tell this case from a successful delete.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

End Class
