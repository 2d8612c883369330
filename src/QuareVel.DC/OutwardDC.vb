#Region " Imports "

Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities

#End Region

Partial Public Class OutwardDC
    Inherits MarshalByRefObject
    Implements IOutward

    ''' <summary>
    ''' Holds the text of the last SQL Server error looked up. Each failed SQL Server load
    ''' overwrites it, and a successful load leaves it unchanged.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

#Region " Properties "

    ''' <summary>
    ''' Each property below stores and returns its value as given, with no checks. Rules are applied
    ''' only through GetBusinessRules.
    ''' </summary>
    Dim msTradeNetMessage As structTradeNetMessage
    Public Property TradeNetMessage() As structTradeNetMessage Implements IOutward.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal Value As structTradeNetMessage)
            msTradeNetMessage = Value
        End Set
    End Property

    Dim msHeader As structHeader
    Public Property Header() As structHeader Implements IOutward.Header
        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property

    Dim msHeaderRemark() As structHeaderRemarks
    Public Property HeaderRemarks() As structHeaderRemarks() Implements IOutward.HeaderRemarks
        Get
            Return msHeaderRemark
        End Get
        Set(ByVal Value As structHeaderRemarks())
            msHeaderRemark = Value
        End Set
    End Property

    Dim msHeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode
    Public Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode() Implements IOutward.HeaderCustomsProcedureCode
        Get
            Return msHeaderCustomsProcedureCode
        End Get
        Set(ByVal Value As structHeaderCustomsProcedureCode())
            msHeaderCustomsProcedureCode = Value
        End Set
    End Property

    Dim msCertificate As structCertificate
    Public Property Certificate() As structCertificate Implements IOutward.Certificate
        Get
            Return msCertificate
        End Get
        Set(ByVal Value As structCertificate)
            msCertificate = Value
        End Set
    End Property

    Dim msCargo As structCargo
    Public Property Cargo() As structCargo Implements IOutward.Cargo
        Get
            Return msCargo
        End Get
        Set(ByVal Value As structCargo)
            msCargo = Value
        End Set
    End Property

    Dim msCargoTransportEquipment() As structCargoTransportEquipment
    Public Property CargoTransportEquipments() As structCargoTransportEquipment() Implements IOutward.CargoTransportEquipments
        Get
            Return msCargoTransportEquipment
        End Get
        Set(ByVal Value As structCargoTransportEquipment())
            msCargoTransportEquipment = Value
        End Set
    End Property

    Dim msTransport() As structTransport
    Public Property Transports() As structTransport() Implements IOutward.Transports
        Get
            Return msTransport
        End Get
        Set(ByVal Value As structTransport())
            msTransport = Value
        End Set
    End Property

    Dim msParty() As structParty
    Public Property Parties() As structParty() Implements IOutward.Parties
        Get
            Return msParty
        End Get
        Set(ByVal Value As structParty())
            msParty = Value
        End Set
    End Property

    Dim msLicense() As structLicence
    Public Property Licences() As structLicence() Implements IOutward.Licences
        Get
            Return msLicense
        End Get
        Set(ByVal Value As structLicence())
            msLicense = Value
        End Set
    End Property

    Dim msSupportingDocumentReference() As structSupportingDocumentReference
    Public Property SupportingDocumentReferences() As structSupportingDocumentReference() Implements IOutward.SupportingDocumentReferences
        Get
            Return msSupportingDocumentReference
        End Get
        Set(ByVal Value As structSupportingDocumentReference())
            msSupportingDocumentReference = Value
        End Set
    End Property

    Dim msItem() As structItem
    Public Property Items() As structItem() Implements IOutward.Items
        Get
            Return msItem
        End Get
        Set(ByVal Value As structItem())
            msItem = Value
        End Set
    End Property

    Dim msSummary As structSummary
    Public Property Summary() As structSummary Implements IOutward.Summary
        Get
            Return msSummary
        End Get
        Set(ByVal Value As structSummary)
            msSummary = Value
        End Set
    End Property

#End Region

    'Data Access Methods

#Region " Business Methods "

    ''' <summary>
    ''' Validation runs against the property values as they stand at the call, so every part of the
    ''' declaration should be set first.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IOutward.GetBusinessRules
        'Validates this object structure against the business rules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region " Database Access "

    ''' <summary>
    ''' Returns every header row stored for this reference number and user. Nothing here limits the
    ''' row count, so several rows can come back. The engine is read from configuration on each
    ''' call, so a change there takes effect on the next load.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IOutward.LoadProxy
        Dim connectionString As String

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet

        ' The configured type must equal one of the three names below; anything else skips the
        ' database entirely.
        Select Case strDBType
            Case "MySQL"
                connectionString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim objConn As New MySqlConnection(connectionString)
                Dim objCmd As New MySqlCommand
                ' The adapter keeps a reference to objCmd, so the connection, text and parameters
                ' assigned below are the ones Fill uses. Setting objCmd to Nothing afterwards only
                ' drops the local variable.
                Dim myDataAdapter As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' The timeout is 120 seconds and is the same in every branch and both
                        ' overloads.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET placeholders carry a ? prefix here. The names added
                        ' below must match them character for character.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    myDataAdapter.Fill(ds)
                    objCmd = Nothing
                    ' Fill leaves an already open connection open, so it is closed here, and on
                    ' the error paths by the Finally.
                    objConn.Close()
                Catch SQLExcept As MySqlException
                    ' The event log entry is written only for users in the Administrators role.
                    ' The database log on the next line is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch exp As Global.System.Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try

            Case "SQLEXPRESS"
                connectionString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim objConn As New SqlConnection(connectionString)
                Dim objCmd As New SqlCommand
                Dim sda As New SqlDataAdapter(objCmd)

                Try
                    'Access the TTEC_TED_HEADER table to obtain Permit data
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows from uncommitted
                        ' transactions can be returned. The MySQL and SQLite branches run the same
                        ' filter without such a hint.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    sda.Fill(ds)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLExcept As Global.System.Data.SqlClient.SqlException
                    ' Cleared first so that no text from an earlier failure survives if the lookup
                    ' below throws.
                    mstrErrorMessage = ""
                    ' An empty result from this lookup by server error number falls back to the
                    ' general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        MessageBox.Show("Outward - " + mstrErrorMessage, "Load Outward")
                    End If

                    'Send the error to the System EventLogger and Database otherwise
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    ' This database log is written whatever the user's role.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch exp As Global.System.Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try

            Case "SQLite"
                connectionString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim objConn As New SQLiteConnection(connectionString)
                Dim objCmd As New SQLiteCommand
                Dim myDataAdapter As New SQLiteDataAdapter(objCmd)

                Try
                    'Access the TTEC_TED_HEADER table to obtain Permit data
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    myDataAdapter.Fill(ds)
                    objCmd = Nothing
                    objConn.Close()
                Catch etECtCommon As SQLiteException
                    ' SQLite failures show the provider's own message, with no lookup by error
                    ' number as in the SQL Server branch.
                    MessageBox.Show("Outward - " + etECtCommon.Message, "Load Outward")

                    'Send the error to the System EventLogger and Database otherwise
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(etECtCommon)
                    TradEConnectDC.ErrorDatabase.LogException(etECtCommon)
                Catch exp As Global.System.Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try

            ' For any unrecognised database type, this message is shown and the method returns an
            ' empty DataSet with no tables. Callers cannot tell this apart from a failed query by
            ' the result alone.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' After a handled database error, this holds whatever Fill loaded before the failure,
        ' possibly no tables at all.
        Return ds
    End Function

    ''' <summary>
    ''' This works like the two-argument overload, but also filters on Message_Type. A change to the
    ''' query or the error handling has to be repeated in both overloads and all three branches.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IOutward.LoadProxy
        Dim connectionString As String

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet

        Select Case strDBType
            Case "MySQL"
                connectionString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim objConn As New MySqlConnection(connectionString)
                Dim objCmd As New MySqlCommand
                Dim myDataAdapter As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' A row whose Message_Type is NULL never satisfies this equality test, so
                        ' such rows are only returned by the two-argument overload.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    myDataAdapter.Fill(ds)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch exp As Global.System.Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try

            Case "SQLEXPRESS"
                connectionString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim objConn As New SqlConnection(connectionString)
                Dim objCmd As New SqlCommand
                Dim sda As New SqlDataAdapter(objCmd)

                Try
                    'Access the TTEC_TED_HEADER table to obtain Permit data
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    sda.Fill(ds)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLExcept As Global.System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        MessageBox.Show("Outward - " + mstrErrorMessage, "Load Outward")
                    End If

                    'Send the error to the System EventLogger and Database otherwise
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch exp As Global.System.Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try

            Case "SQLite"
                connectionString = CalnoRixRegReader.getConnString(strDBType, "")
                Dim objConn As New SQLiteConnection(connectionString)
                Dim objCmd As New SQLiteCommand
                Dim myDataAdapter As New SQLiteDataAdapter(objCmd)

                Try
                    'Access the TTEC_TED_HEADER table to obtain Permit data
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    myDataAdapter.Fill(ds)
                    objCmd = Nothing
                    objConn.Close()
                Catch etECtCommon As SQLiteException
                    MessageBox.Show("Outward - " + etECtCommon.Message, "Load Outward")

                    'Send the error to the System EventLogger and Database otherwise
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(etECtCommon)
                    TradEConnectDC.ErrorDatabase.LogException(etECtCommon)
                Catch exp As Global.System.Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return ds
    End Function

#End Region

End Class
