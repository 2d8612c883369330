Imports Business.Rules.Base
Imports System.Data
Imports Microsoft.VisualBasic.ApplicationServices
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixError
Imports System.Data.SQLite
Imports System.Data.Common
Imports System.Windows.Forms


Partial Public Class CertificateOfOriginDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.ICertificateOfOrigin

#Region " Create "


#End Region

#Region " Read "


#End Region

#Region " Update "
    ''' <summary>
    ''' Replaces every stored part of one certificate of origin. All parts for the job, CR number
    ''' and user are deleted, then the parts in sCertificateOfOrigin are saved. Everything runs on
    ''' one connection and one transaction, which is committed only after the last save. On any
    ''' exception the transaction is rolled back and the exception is rethrown to the caller.
    ''' </summary>
    Public Sub Update(ByVal sCertificateOfOrigin As QuareVel.Shared.Structures.structCertificateOfOrigin, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements QuareVel.Shared.Interfaces.ICertificateOfOrigin.Update

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The parts are copied onto instance members before any database work, and the save steps
        ' read these members rather than sCertificateOfOrigin. Because they live on the instance,
        ' one object should not run two Updates at the same time.
        Me.TradeNetMessage = sCertificateOfOrigin.TradeNetMessage
        Me.Header = sCertificateOfOrigin.Header
        Me.HeaderRemarks = sCertificateOfOrigin.HeaderRemarks
        Me.Certificate = sCertificateOfOrigin.Certificate
        Me.Transports = sCertificateOfOrigin.Transports
        Me.Parties = sCertificateOfOrigin.Parties
        Me.SupportingDocumentReferences = sCertificateOfOrigin.SupportingDocumentReferences
        Me.Items = sCertificateOfOrigin.Items
        Me.Summary = sCertificateOfOrigin.Summary

        ' The type is matched only against "MySQL", "SQLEXPRESS" and "SQLite". Any other value
        ' reaches Case Else.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim myConn As New MySqlConnection(strConn)
                Dim myTran As MySqlTransaction = Nothing
                Dim myCmd As New MySqlCommand
                Dim i As Integer

                Try
                    myConn.Open()
                    ' Every Delete and Save below receives myTran. A failure at any step therefore
                    ' leaves the earlier deletes and saves uncommitted, and the catch rolls them
                    ' all back together.
                    myTran = myConn.BeginTransaction

                    Dim oTradeNetMessageDC As QuareVel.Shared.Interfaces.ITradeNetMessage = New QuareVel.DC.TradeNetMessageDC
                    ' Only the message and header deletes are narrowed by strMessageType. Remarks,
                    ' certificate, transports, parties, document references, items and summary are
                    ' deleted by job, CR number and user alone, whatever the message type.
                    oTradeNetMessageDC.Delete(myTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing

                    Dim oHeaderDC As QuareVel.Shared.Interfaces.IHeader = New QuareVel.DC.HeaderDC
                    oHeaderDC.Delete(myTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing

                    Dim oHeaderRemarksDC As QuareVel.Shared.Interfaces.IHeaderRemarks = New QuareVel.DC.HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing

                    Dim oCertificateDC As QuareVel.Shared.Interfaces.ICertificate = New QuareVel.DC.CertificateDC
                    oCertificateDC.Delete(myTran, strJobNumber, strCRNumber, strUserID)
                    oCertificateDC = Nothing

                    Dim oTransportDC As QuareVel.Shared.Interfaces.ITransport = New QuareVel.DC.TransportDC
                    oTransportDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing

                    Dim oPartyDC As QuareVel.Shared.Interfaces.IParty = New QuareVel.DC.PartyDC
                    oPartyDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing

                    Dim oSupportingDocRefDC As QuareVel.Shared.Interfaces.ISupportingDocRef = New QuareVel.DC.SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing

                    Dim oItemDC As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
                    oItemDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing

                    Dim oSummaryDC As QuareVel.Shared.Interfaces.ISummary = New QuareVel.DC.SummaryDC
                    oSummaryDC.Delete(myTran, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing


                    ' Saves start only after every delete, and in the same part order. Each part
                    ' is written after its old rows for this job, CR number and user were removed
                    ' in the same transaction.
                    oTradeNetMessageDC = New QuareVel.DC.TradeNetMessageDC
                    oTradeNetMessageDC.Save(myTran, TradeNetMessage)
                    oTradeNetMessageDC = Nothing

                    oHeaderDC = New QuareVel.DC.HeaderDC
                    oHeaderDC.Save(myTran, Header)
                    oHeaderDC = Nothing

                    ' With 3 remarks the loop saves indexes 0, 1 and 2. With 0 remarks the upper
                    ' bound is -1, the loop is skipped, and this part ends with no rows after the
                    ' delete above. A Nothing array throws on Length, and the general catch turns
                    ' that into a rollback.
                    For i = 0 To HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New QuareVel.DC.HeaderRemarksDC
                        oHeaderRemarksDC.Save(myTran, HeaderRemarks(i))
                        oHeaderRemarksDC = Nothing
                    Next

                    oCertificateDC = New QuareVel.DC.CertificateDC
                    oCertificateDC.Save(myTran, Certificate)
                    oCertificateDC = Nothing

                    For i = 0 To Transports.Length - 1
                        oTransportDC = New QuareVel.DC.TransportDC
                        oTransportDC.Save(myTran, Transports(i))
                        oTransportDC = Nothing
                    Next

                    For i = 0 To Parties.Length - 1
                        oPartyDC = New QuareVel.DC.PartyDC
                        oPartyDC.Save(myTran, Parties(i))
                        oPartyDC = Nothing
                    Next

                    For i = 0 To SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New QuareVel.DC.SupportingDocRefDC
                        oSupportingDocRefDC.Save(myTran, SupportingDocumentReferences(i))
                        oSupportingDocRefDC = Nothing
                    Next

                    For i = 0 To Items.Length - 1
                        oItemDC = New QuareVel.DC.ItemDC
                        oItemDC.Save(myTran, Items(i))
                        oItemDC = Nothing
                    Next

                    oSummaryDC = New QuareVel.DC.SummaryDC
                    oSummaryDC.Save(myTran, Summary)
                    oSummaryDC = Nothing

                    'commit
                    myTran.Commit()
                    myTran = Nothing

                    myCmd = Nothing
                    myConn.Close()

                Catch mySQLEx As MySqlException
                    'log error
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        ' LogNoPrompt runs only when the Windows user is an administrator.
                        ' ErrorDatabase.LogException below runs for every user.
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                    'rollback
                    If myTran IsNot Nothing Then myTran.Rollback()
                    myTran = Nothing
                    myConn.Close()

                    'throw
                    Throw mySQLEx

                Catch ex As Exception
                    'rollback
                    If myTran IsNot Nothing Then myTran.Rollback()
                    myTran = Nothing
                    myConn.Close()

                    'throw 
                    Throw ex

                End Try

            ' Same delete-then-save steps as the MySQL branch, using SqlConnection. Here the
            ' SqlException handler also shows a message to the user before rolling back.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim myConn As New SqlConnection(strConn)
                Dim myTran As SqlTransaction = Nothing
                Dim myCmd As New SqlCommand
                Dim i As Integer

                Try
                    myConn.Open()
                    myTran = myConn.BeginTransaction

                    Dim oTradeNetMessageDC As QuareVel.Shared.Interfaces.ITradeNetMessage = New QuareVel.DC.TradeNetMessageDC
                    oTradeNetMessageDC.Delete(myTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing

                    Dim oHeaderDC As QuareVel.Shared.Interfaces.IHeader = New QuareVel.DC.HeaderDC
                    oHeaderDC.Delete(myTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing

                    Dim oHeaderRemarksDC As QuareVel.Shared.Interfaces.IHeaderRemarks = New QuareVel.DC.HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing

                    Dim oCertificateDC As QuareVel.Shared.Interfaces.ICertificate = New QuareVel.DC.CertificateDC
                    oCertificateDC.Delete(myTran, strJobNumber, strCRNumber, strUserID)
                    oCertificateDC = Nothing

                    Dim oTransportDC As QuareVel.Shared.Interfaces.ITransport = New QuareVel.DC.TransportDC
                    oTransportDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing

                    Dim oPartyDC As QuareVel.Shared.Interfaces.IParty = New QuareVel.DC.PartyDC
                    oPartyDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing

                    Dim oSupportingDocRefDC As QuareVel.Shared.Interfaces.ISupportingDocRef = New QuareVel.DC.SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing

                    Dim oItemDC As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
                    oItemDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing

                    Dim oSummaryDC As QuareVel.Shared.Interfaces.ISummary = New QuareVel.DC.SummaryDC
                    oSummaryDC.Delete(myTran, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing


                    oTradeNetMessageDC = New QuareVel.DC.TradeNetMessageDC
                    oTradeNetMessageDC.Save(myTran, TradeNetMessage)
                    oTradeNetMessageDC = Nothing

                    oHeaderDC = New QuareVel.DC.HeaderDC
                    oHeaderDC.Save(myTran, Header)
                    oHeaderDC = Nothing

                    For i = 0 To HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New QuareVel.DC.HeaderRemarksDC
                        oHeaderRemarksDC.Save(myTran, HeaderRemarks(i))
                        oHeaderRemarksDC = Nothing
                    Next

                    oCertificateDC = New QuareVel.DC.CertificateDC
                    oCertificateDC.Save(myTran, Certificate)
                    oCertificateDC = Nothing

                    For i = 0 To Transports.Length - 1
                        oTransportDC = New QuareVel.DC.TransportDC
                        oTransportDC.Save(myTran, Transports(i))
                        oTransportDC = Nothing
                    Next

                    For i = 0 To Parties.Length - 1
                        oPartyDC = New QuareVel.DC.PartyDC
                        oPartyDC.Save(myTran, Parties(i))
                        oPartyDC = Nothing
                    Next

                    For i = 0 To SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New QuareVel.DC.SupportingDocRefDC
                        oSupportingDocRefDC.Save(myTran, SupportingDocumentReferences(i))
                        oSupportingDocRefDC = Nothing
                    Next

                    For i = 0 To Items.Length - 1
                        oItemDC = New QuareVel.DC.ItemDC
                        oItemDC.Save(myTran, Items(i))
                        oItemDC = Nothing
                    Next

                    oSummaryDC = New QuareVel.DC.SummaryDC
                    oSummaryDC.Save(myTran, Summary)
                    oSummaryDC = Nothing

                    'commit
                    myTran.Commit()
                    myTran = Nothing

                    myCmd = Nothing
                    myConn.Close()

                Catch mySQLEx As SqlClient.SqlException
                    'define err message variables
                    mstrErrorMessage = ""
                    ' The SQL Server error number is passed to GetXMLMessage. A blank result shows
                    ' the general error text instead of a specific one.
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, mySQLEx.Number.ToString)

                    'log error
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so the rollback below waits until the user
                        ' closes the message. Until then the transaction and the connection stay
                        ' open.
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Update Certificate Of Origin")
                    Else
                        MessageBox.Show("Certificate Of Origin - " & mstrErrorMessage, "Update Certificate Of Origin")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                    'rollback
                    If myTran IsNot Nothing Then myTran.Rollback()
                    myTran = Nothing
                    myConn.Close()

                    'throw
                    Throw mySQLEx

                Catch ex As Exception
                    'rollback
                    If myTran IsNot Nothing Then myTran.Rollback()
                    myTran = Nothing
                    myConn.Close()

                    'throw 
                    Throw ex

                End Try

            ' Same delete-then-save steps using SQLiteConnection. Its handler shows the
            ' exception's own Message text rather than a looked-up one.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim myConn As New SQLiteConnection(strConn)
                Dim myTran As SQLiteTransaction = Nothing
                Dim myCmd As New SQLiteCommand
                Dim i As Integer

                Try
                    myConn.Open()
                    myTran = myConn.BeginTransaction

                    Dim oTradeNetMessageDC As QuareVel.Shared.Interfaces.ITradeNetMessage = New QuareVel.DC.TradeNetMessageDC
                    oTradeNetMessageDC.Delete(myTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oTradeNetMessageDC = Nothing

                    Dim oHeaderDC As QuareVel.Shared.Interfaces.IHeader = New QuareVel.DC.HeaderDC
                    oHeaderDC.Delete(myTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    oHeaderDC = Nothing

                    Dim oHeaderRemarksDC As QuareVel.Shared.Interfaces.IHeaderRemarks = New QuareVel.DC.HeaderRemarksDC
                    oHeaderRemarksDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oHeaderRemarksDC = Nothing

                    Dim oCertificateDC As QuareVel.Shared.Interfaces.ICertificate = New QuareVel.DC.CertificateDC
                    oCertificateDC.Delete(myTran, strJobNumber, strCRNumber, strUserID)
                    oCertificateDC = Nothing

                    Dim oTransportDC As QuareVel.Shared.Interfaces.ITransport = New QuareVel.DC.TransportDC
                    oTransportDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oTransportDC = Nothing

                    Dim oPartyDC As QuareVel.Shared.Interfaces.IParty = New QuareVel.DC.PartyDC
                    oPartyDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oPartyDC = Nothing

                    Dim oSupportingDocRefDC As QuareVel.Shared.Interfaces.ISupportingDocRef = New QuareVel.DC.SupportingDocRefDC
                    oSupportingDocRefDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oSupportingDocRefDC = Nothing

                    Dim oItemDC As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
                    oItemDC.DeleteRecords(myTran, strJobNumber, strCRNumber, strUserID)
                    oItemDC = Nothing

                    Dim oSummaryDC As QuareVel.Shared.Interfaces.ISummary = New QuareVel.DC.SummaryDC
                    oSummaryDC.Delete(myTran, strJobNumber, strCRNumber, strUserID)
                    oSummaryDC = Nothing


                    oTradeNetMessageDC = New QuareVel.DC.TradeNetMessageDC
                    oTradeNetMessageDC.Save(myTran, TradeNetMessage)
                    oTradeNetMessageDC = Nothing

                    oHeaderDC = New QuareVel.DC.HeaderDC
                    oHeaderDC.Save(myTran, Header)
                    oHeaderDC = Nothing

                    For i = 0 To HeaderRemarks.Length - 1
                        oHeaderRemarksDC = New QuareVel.DC.HeaderRemarksDC
                        oHeaderRemarksDC.Save(myTran, HeaderRemarks(i))
                        oHeaderRemarksDC = Nothing
                    Next

                    oCertificateDC = New QuareVel.DC.CertificateDC
                    oCertificateDC.Save(myTran, Certificate)
                    oCertificateDC = Nothing

                    For i = 0 To Transports.Length - 1
                        oTransportDC = New QuareVel.DC.TransportDC
                        oTransportDC.Save(myTran, Transports(i))
                        oTransportDC = Nothing
                    Next

                    For i = 0 To Parties.Length - 1
                        oPartyDC = New QuareVel.DC.PartyDC
                        oPartyDC.Save(myTran, Parties(i))
                        oPartyDC = Nothing
                    Next

                    For i = 0 To SupportingDocumentReferences.Length - 1
                        oSupportingDocRefDC = New QuareVel.DC.SupportingDocRefDC
                        oSupportingDocRefDC.Save(myTran, SupportingDocumentReferences(i))
                        oSupportingDocRefDC = Nothing
                    Next

                    For i = 0 To Items.Length - 1
                        oItemDC = New QuareVel.DC.ItemDC
                        oItemDC.Save(myTran, Items(i))
                        oItemDC = Nothing
                    Next

                    oSummaryDC = New QuareVel.DC.SummaryDC
                    oSummaryDC.Save(myTran, Summary)
                    oSummaryDC = Nothing

                    'commit
                    myTran.Commit()
                    myTran = Nothing

                    myCmd = Nothing
                    myConn.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    'log error
                    MessageBox.Show("Certificate Of Origin - " & mySQLEx.Message, "Update Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                    'rollback
                    If myTran IsNot Nothing Then myTran.Rollback()
                    myTran = Nothing
                    myConn.Close()

                    'throw
                    Throw mySQLEx

                Catch ex As Exception
                    'rollback
                    If myTran IsNot Nothing Then myTran.Rollback()
                    myTran = Nothing
                    myConn.Close()

                    'throw 
                    Throw ex

                End Try

            ' No exception is thrown here. The caller cannot tell from the call itself that
            ' nothing was deleted or saved.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
#End Region

#Region " Delete "

#End Region

#Region " Load Records "
    ''' <summary>
    ''' Returns the stored message rows for a CR number, user and message type in the first table of
    ''' a new DataSet. On a database exception the error is logged, not rethrown, and the DataSet is
    ''' returned as Fill left it, which can be empty. Other exceptions are rethrown. An unknown
    ''' database type shows a message and returns an empty DataSet.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.ICertificateOfOrigin.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsCertificateOriginDetails As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim myConn As New MySqlConnection(strConn)
                Dim myCmd As New MySqlCommand
                Dim myAdapter As New MySqlDataAdapter(myCmd)

                Try
                    myConn.Open()

                    With myCmd
                        .Connection = myConn
                        ' The timeout is in seconds, so a slow read is given two minutes before it
                        ' fails.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET takes parameter names with the ? prefix, while the
                        ' other two branches use @.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_TRADENET_MESSAGE " & _
                                       "WHERE (CR_Number = ?CR_Number " & _
                                       "AND User_ID = ?User_ID " & _
                                       "AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With

                    ' The connection is already open, so Fill leaves it open, and the Close below
                    ' is still needed.
                    myAdapter.Fill(dsCertificateOriginDetails)

                    ' Clearing this variable does not detach the command from the adapter, which
                    ' kept its own reference when it was constructed.
                    myCmd = Nothing

                    myConn.Close()

                Catch mySQLEx As MySqlException
                    MessageBox.Show("Certificate Of Origin - " & mySQLEx.Message, "Load Records Certificate Of Origin")

                    ' LogNoPrompt runs only for administrators. LogException runs for everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim myConn As New SqlConnection(strConn)
                Dim myCmd As New SqlCommand
                Dim myAdapter As New SqlDataAdapter(myCmd)

                Try
                    myConn.Open()

                    With myCmd
                        .Connection = myConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. Rows written by another
                        ' transaction that has not yet committed, such as an Update still in
                        ' progress, can therefore be returned.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID " & _
                                       "AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    myAdapter.Fill(dsCertificateOriginDetails)

                    myCmd = Nothing

                    myConn.Close()

                Catch mySQLEx As SqlClient.SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, mySQLEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Load Records OutwardDC")
                    Else
                        MessageBox.Show("Certificate Of Origin - " & mstrErrorMessage, "Load Records Outward")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim myConn As New SQLiteConnection(strConn)
                Dim myCmd As New SQLiteCommand
                Dim myAdapter As New SQLiteDataAdapter(myCmd)

                Try
                    myConn.Open()

                    With myCmd
                        .Connection = myConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_TRADENET_MESSAGE " & _
                                       "WHERE (CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID " & _
                                       "AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    myAdapter.Fill(dsCertificateOriginDetails)

                    myCmd = Nothing

                    myConn.Close()

                Catch mySQLEx As SQLite.SQLiteException

                    ' The user sees the SQLite message, and the method still returns the DataSet
                    ' afterwards.
                    MessageBox.Show("Certificate Of Origin - " & mySQLEx.Message, "Load Records Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsCertificateOriginDetails
    End Function
#End Region

End Class
