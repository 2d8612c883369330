' Builds an in-memory list of TranshipmentMovementUpdatePermit objects from rows returned by
' TranshipmentMovementUpdatePermitDC, using one of six query shapes. Each constructor can call its
' matching Load overload. Each Load asks the data component for a DataSet, reads the first table,
' creates one permit per row through LoadRecord with four trimmed key columns, and appends it. Two
' overloads also advance a ToolStripProgressBar. FindCore and GetItem match items on a lowercase
' join of four header fields, and DoSort orders the list by job number, highest first. Load only
' appends, so Refresh clears the list before it reloads.
#Region " Imports and Namespace "

Imports QuareVel.DC
Imports TradEConnectUC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.BusinessEntities

#End Region

''' <summary>
''' The inherited list is the only state. Every Load overload appends to it, so items stay in the
''' order the data component returned the rows until DoSort reorders them.
''' </summary>
Public Class TranshipmentMovementUpdatePermits


#Region " Inherited "

    Inherits List(Of TranshipmentMovementUpdatePermit)

#End Region

#Region " Constructors "

    ''' <summary>
    ''' With blnLoad False the list stays empty. The matching three-argument Load is private, so
    ''' Refresh is the only later way to fill the list with this query.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    ''' <summary>
    ''' With blnLoad False the list stays empty and can't be filled with this status filter later,
    ''' because the matching Load overload is private.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' When blnLoad is True the progress bar must not be Nothing, because Load sets its Maximum
    ''' before it reads any row. With blnLoad False the bar is never touched.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' This filter's Load overload is public, so a caller can construct with blnLoad False and fill
    ''' the list later. Calling Load again after a loading construction appends a second copy of the
    ''' same rows.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
ByVal strUserID As String, _
ByVal strMessageType As String, _
ByVal strPermitApprovalCode As String, _
ByVal strImporterName1 As String, _
ByVal dtePermitApprovalDateFrom As Date, _
ByVal dtePermitApprovalDateTo As Date, _
Optional ByVal blnLoad As Boolean = True)

        MyBase.New()
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If

    End Sub


    ''' <summary>
    ''' Each search field is passed straight through to the data component's LoadProxy. The progress
    ''' bar is required only when blnLoad is True, and Load is public here, so a later call appends
    ''' rather than replaces.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
    ByVal strJobNumber As String, _
     ByVal strUserID As String, _
     ByVal strMessageType As String, _
     ByVal strDeclarationType As String, _
     ByVal strImporterName As String, _
     ByVal strInCarrierAgent As String, _
     ByVal strExporterName As String, _
     ByVal strOutCarrierAgent As String, _
     ByVal strInFlightNumber As String, _
     ByVal strOutFlightNumber As String, _
     ByVal strInVesselName As String, _
     ByVal strOutVesselName As String, _
     ByVal dtePermitApprovalDateFrom As Date, _
    ByVal dtePermitApprovalDateTo As Date, _
    ByRef objProgressBar As ToolStripProgressBar, _
    Optional ByVal blnLoad As Boolean = True)

        MyBase.New()
        If blnLoad Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName,
                strOutCarrierAgent, strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, objProgressBar)
        End If

    End Sub


    ''' <summary>
    ''' Filters by permit number and reference job number within an approval date range. The
    ''' matching Load is public and, like the others, appends to whatever the list already holds.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
ByVal strJobNumber As String, _
ByVal strUserID As String, _
ByVal strMessageType As String, _
ByVal strPermitNumber As String, _
ByVal strJobNumberReference As String, _
ByVal dtePermitApprovalDateFrom As Date, _
ByVal dtePermitApprovalDateTo As Date, _
Optional ByVal blnLoad As Boolean = True)

        MyBase.New()
        If blnLoad Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strPermitNumber, strJobNumberReference, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Basic query by CR number, user and message type, and the one that Refresh reuses. Only
    ''' Tables(0) is read, so a DataSet with no tables makes that index throw before any item is
    ''' added.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Try

            Dim objITranshipmentMovementUpdatePermit As ITranshipmentMovementUpdatePermit
            Dim objTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit
            Dim objDataSet As DataSet
            Dim objDataRow As DataRow

            objITranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermitDC
            objDataSet = objITranshipmentMovementUpdatePermit.LoadRecords(strCRNumber, strUserID, strMessageType)
            objITranshipmentMovementUpdatePermit = Nothing

            ' Each row becomes one permit, appended in row order. Convert.ToString turns a DBNull
            ' column into an empty string, so a null column reaches LoadRecord as "" instead of
            ' failing on Trim.
            For Each objDataRow In objDataSet.Tables(0).Rows
                objTranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit
                objTranshipmentMovementUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim, _
                                                               Convert.ToString(objDataRow("CR_Number")).Trim, _
                                                               Convert.ToString(objDataRow("User_ID")).Trim, _
                                                               Convert.ToString(objDataRow("Message_Type")).Trim)
                Me.Add(objTranshipmentMovementUpdatePermit)
            Next

            objDataSet = Nothing

        Catch objException As Exception
            ' The list isn't rolled back when an error is rethrown. For example, if the third
            ' row's LoadRecord throws, the two permits already added stay in the list.
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' Same row-to-permit mapping as the basic query, limited to a date range and reporting
    ''' progress one step per row.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
ByVal strUserID As String, _
ByVal strMessageType As String, _
ByVal dteDateFrom As DateTime, _
ByVal dteDateTo As DateTime, _
ByRef objProgressBar As ToolStripProgressBar)

        Try

            Dim objITranshipmentMovementUpdatePermit As ITranshipmentMovementUpdatePermit
            Dim objTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit
            Dim objDataSet As DataSet
            Dim objDataRow As DataRow

            objITranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermitDC
            objDataSet = objITranshipmentMovementUpdatePermit.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            objITranshipmentMovementUpdatePermit = Nothing

            ' Setting Maximum to the row count lets one PerformStep per row fill the bar. Value
            ' and Step are left as the caller set them. With Value 0 and Step 1, four rows take
            ' Value from 0 to 4, which equals Maximum. A larger Step reaches Maximum early and
            ' stays clamped there.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count


            For Each objDataRow In objDataSet.Tables(0).Rows
                objTranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit
                objTranshipmentMovementUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim, _
                                                               Convert.ToString(objDataRow("CR_Number")).Trim, _
                                                               Convert.ToString(objDataRow("User_ID")).Trim, _
                                                               Convert.ToString(objDataRow("Message_Type")).Trim)
                Me.Add(objTranshipmentMovementUpdatePermit)
                ' The bar steps after Add, so its position counts permits already in the list.
                objProgressBar.PerformStep()
            Next

            objDataSet = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' Adds a message status filter to the basic query. Each row is mapped exactly as in the other
    ''' overloads.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
ByVal strUserID As String, _
ByVal strMessageType As String, _
ByVal strMessageStatus As String)

        Try

            Dim objITranshipmentMovementUpdatePermit As ITranshipmentMovementUpdatePermit
            Dim objTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit
            Dim objDataSet As DataSet
            Dim objDataRow As DataRow

            objITranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermitDC
            objDataSet = objITranshipmentMovementUpdatePermit.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objITranshipmentMovementUpdatePermit = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                objTranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit
                objTranshipmentMovementUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim, _
                                                               Convert.ToString(objDataRow("CR_Number")).Trim, _
                                                               Convert.ToString(objDataRow("User_ID")).Trim, _
                                                               Convert.ToString(objDataRow("Message_Type")).Trim)
                Me.Add(objTranshipmentMovementUpdatePermit)
            Next

            objDataSet = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' Public search by permit approval code, importer name and approval date range through the
    ''' data component's LoadProxy. It appends to the existing items without clearing them first.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, _
ByVal strUserID As String, _
ByVal strMessageType As String, _
 ByVal strPermitApprovalCode As String, _
 ByVal strImporterName1 As String, _
 ByVal dtePermitApprovalDateFrom As Date, _
 ByVal dtePermitApprovalDateTo As Date)

        Try

            Dim objITranshipmentMovementUpdatePermit As ITranshipmentMovementUpdatePermit
            Dim objTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit
            Dim objDataSet As DataSet
            Dim objDataRow As DataRow

            objITranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermitDC
            objDataSet = objITranshipmentMovementUpdatePermit.LoadProxy(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateTo, dtePermitApprovalDateFrom)
            objITranshipmentMovementUpdatePermit = Nothing

            ' With no matching rows the loop body never runs and the list is left as it was.
            For Each objDataRow In objDataSet.Tables(0).Rows
                objTranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit
                objTranshipmentMovementUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim, _
                                                               Convert.ToString(objDataRow("CR_Number")).Trim, _
                                                               Convert.ToString(objDataRow("User_ID")).Trim, _
                                                               Convert.ToString(objDataRow("Message_Type")).Trim)
                Me.Add(objTranshipmentMovementUpdatePermit)
            Next

            objDataSet = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub


    ''' <summary>
    ''' Public wide search over declaration type, parties, carrier agents, flight numbers, vessel
    ''' names and approval dates. Every value is forwarded unchanged to LoadProxy, which does all
    ''' the filtering.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, _
     ByVal strJobNumber As String, _
     ByVal strUserID As String, _
     ByVal strMessageType As String, _
     ByVal strDeclarationType As String, _
     ByVal strImporterName As String, _
     ByVal strInCarrierAgent As String, _
     ByVal strExporterName As String, _
     ByVal strOutCarrierAgent As String, _
     ByVal strInFlightNumber As String, _
     ByVal strOutFlightNumber As String, _
     ByVal strInVesselName As String, _
     ByVal strOutVesselName As String, _
     ByVal dtePermitApprovalDateFrom As Date, _
    ByVal dtePermitApprovalDateTo As Date, _
     ByRef objProgressBar As ToolStripProgressBar)

        Try

            Dim objITranshipmentMovementUpdatePermit As ITranshipmentMovementUpdatePermit
            Dim objTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit
            Dim objDataSet As DataSet
            Dim objDataRow As DataRow

            objITranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermitDC
            objDataSet = objITranshipmentMovementUpdatePermit.LoadProxy(strCRNumber, _
                                                                        strJobNumber, _
                                                                        strUserID, _
                                                                        strMessageType, _
                                                                        strDeclarationType, _
                                                                        strImporterName, _
                                                                        strInCarrierAgent, _
                                                                        strExporterName, _
                                                                        strOutCarrierAgent, _
                                                                        strInFlightNumber, _
                                                                        strOutFlightNumber, _
                                                                        strInVesselName, _
                                                                        strOutVesselName, _
                                                                        dtePermitApprovalDateFrom, _
                                                                        dtePermitApprovalDateTo)
            objITranshipmentMovementUpdatePermit = Nothing

            ' The bar's Maximum is the row count, so a zero-row result sets Maximum to 0 and
            ' PerformStep is never called.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each objDataRow In objDataSet.Tables(0).Rows
                objTranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit
                objTranshipmentMovementUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim, _
                                                               Convert.ToString(objDataRow("CR_Number")).Trim, _
                                                               Convert.ToString(objDataRow("User_ID")).Trim, _
                                                               Convert.ToString(objDataRow("Message_Type")).Trim)
                ' Here the bar advances before the permit is appended, the reverse of the
                ' date-range overload. With one step per row, the final position is the same.
                objProgressBar.PerformStep()
                Me.Add(objTranshipmentMovementUpdatePermit)
            Next

            objDataSet = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' Public search by permit number and reference job number. Same mapping and same append-only
    ''' behaviour as the other overloads, with no progress reporting.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, _
ByVal strJobNumber As String, _
ByVal strUserID As String, _
ByVal strMessageType As String, _
ByVal strPermitNumber As String, _
ByVal strJobNumberReference As String, _
ByVal dtePermitApprovalDateFrom As Date, _
ByVal dtePermitApprovalDateTo As Date)

        Try

            Dim objITranshipmentMovementUpdatePermit As ITranshipmentMovementUpdatePermit
            Dim objTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit
            Dim objDataSet As DataSet
            Dim objDataRow As DataRow

            objITranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermitDC
            objDataSet = objITranshipmentMovementUpdatePermit.LoadProxy(strCRNumber, _
                                                                        strJobNumber, _
                                                                        strUserID, _
                                                                        strMessageType, _
                                                                        strPermitNumber, _
                                                                        strJobNumberReference, _
                                                                        dtePermitApprovalDateFrom, _
                                                                        dtePermitApprovalDateTo)
            objITranshipmentMovementUpdatePermit = Nothing


            For Each objDataRow In objDataSet.Tables(0).Rows
                objTranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit
                objTranshipmentMovementUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim, _
                                                               Convert.ToString(objDataRow("CR_Number")).Trim, _
                                                               Convert.ToString(objDataRow("User_ID")).Trim, _
                                                               Convert.ToString(objDataRow("Message_Type")).Trim)
                Me.Add(objTranshipmentMovementUpdatePermit)
            Next

            objDataSet = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub


    ''' <summary>
    ''' Refresh reruns only the basic three-value query. Any date range, status or search field from
    ''' the original constructor is dropped. A list first built for one week therefore refreshes to
    ''' every row for that CR number, user and message type.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        ' Clear is needed because Load only appends. Without it, each refresh would add another
        ' copy of every row.
        Me.Clear()
        Me.Load(strCRNumber, strUserID, strMessageType)

    End Sub


#End Region

#Region " Public Function Find Override "

    ''' <summary>
    ''' Constant True. FindCore below carries out the actual key search.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

#Region " Public Function Find Core Override "

    ''' <summary>
    ''' Constant True. The ordering itself is done by DoSort and its comparison function.
    ''' </summary>
    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

#Region " Public Function Find Core Override "

    ''' <summary>
    ''' Scans the list from index 0 and returns the index of the first item whose key matches, or -1
    ''' when none does. The key must be a String: any other type fails the CType cast, and Nothing
    ''' fails on ToLower. Duplicate keys resolve to the earliest item in list order.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim intCount As Integer

        Try
            For intCount = 0 To Count - 1
                ' The four header values are lowercased and joined with no separator, so the
                ' caller must build the key from the same fields in the same order. For example,
                ' job "J1", CR "CR9", user "U7" and type "T" give "j1cr9u7t", which matches
                ' "J1CR9U7T". Header values aren't trimmed here, and a header field that is
                ' Nothing throws on ToLower.
                If ((Me(intCount).TranshipmentMovement.Header.JobNumber).ToLower + (Me(intCount).TranshipmentMovement.Header.CRNumber).ToLower + (Me(intCount).TranshipmentMovement.Header.UserID).ToLower + (Me(intCount).TranshipmentMovement.Header.MessageType).ToLower) = CType(key, String).ToLower Then
                    Return intCount
                End If
            Next

            Return -1
        Catch objException As Exception
            Throw objException
        End Try

    End Function

#End Region

#Region " Public Function Get Function "

    ''' <summary>
    ''' Uses the same key rule as FindCore, but returns a new permit with header values copied from
    ''' the first match instead of the stored object. When nothing matches, it returns a freshly
    ''' constructed permit rather than Nothing, so a caller can't detect a miss with an Is Nothing
    ''' check.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As TranshipmentMovementUpdatePermit

        Dim objTranshipmentMovementUpdatePermit As New TranshipmentMovementUpdatePermit

        Try
            For Each objTranshipmentMovementUpdatePermitTemp As TranshipmentMovementUpdatePermit In Me
                If ((objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.JobNumber).ToLower + (objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CRNumber).ToLower + (objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.UserID).ToLower + (objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.MessageType).ToLower) = CType(key, String).ToLower Then

                    ' Only JobNumber, CRNumber and UserID are trimmed. MessageType and the
                    ' remaining header fields are copied exactly as stored. Only header fields are
                    ' copied; any other data on the stored permit is not carried over.
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.JobNumber = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.JobNumber.Trim
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CRNumber = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CRNumber.Trim
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.UserID = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.UserID.Trim
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.MessageReference = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.MessageReference
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.UCRID = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.UCRID
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.UCRDate = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.UCRDate
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.UCRSequence = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.UCRSequence
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.DeclarantID = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.DeclarantID
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.IssuingAuthorityID = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.IssuingAuthorityID
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.MessageType = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.MessageType
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.DeclarationType = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.DeclarationType
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.ApplicationType = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.ApplicationType
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.DeclarationIndicator = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.DeclarationIndicator
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.PreviousPermitNumber = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.PreviousPermitNumber
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CertificateAdditionalInformation1 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CertificateAdditionalInformation1
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CertificateAdditionalInformation2 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CertificateAdditionalInformation2
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CertificateAdditionalInformation3 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CertificateAdditionalInformation3
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CertificateAdditionalInformation4 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CertificateAdditionalInformation4
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CertificateAdditionalInformation5 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CertificateAdditionalInformation5
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.AdditionalRecipientID1 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.AdditionalRecipientID1
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.AdditionalRecipientID2 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.AdditionalRecipientID2
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.AdditionalRecipientID3 = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.AdditionalRecipientID3
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.BankerGuaranteeCode = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.BankerGuaranteeCode
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CancellationReasonCode = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CancellationReasonCode
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.StrategicGoodsIndicator = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.StrategicGoodsIndicator
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.SeastoreGoodsIndicator = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.SeastoreGoodsIndicator
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.WithCOIndicator = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.WithCOIndicator
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.SubmissionDatetime = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.SubmissionDatetime
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.CompleteIndicator = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.CompleteIndicator
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.TaskID = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.TaskID
                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header.TimeStamp = objTranshipmentMovementUpdatePermitTemp.TranshipmentMovement.Header.TimeStamp
                    ' Exit For stops at the first match, so with duplicate keys the earliest item
                    ' in list order supplies the copied values, the same item FindCore would
                    ' report.
                    Exit For
                End If
            Next

            Return objTranshipmentMovementUpdatePermit
        Catch objException As Exception
            Throw objException
        End Try

    End Function

#End Region

#Region " Public Sub SortByDescription "

    ''' <summary>
    ''' Sorting ascending by job number and then reversing gives descending order. For example,
    ''' "J03", "J10", "J07" become J03, J07, J10 and then J10, J07, J03. Nothing entries sort first
    ''' and so end up last. List.Sort isn't stable, so permits sharing a job number have no
    ''' guaranteed relative order.
    ''' </summary>
    Public Sub DoSort()
        Me.Sort(AddressOf SortTranshipmentMovementUpdatePermit)
        Me.Reverse()
    End Sub

    ''' <summary>
    ''' Comparison for Sort. Two Nothing entries are equal, and Nothing ranks below any permit. Job
    ''' numbers are compared as text with String.CompareTo, not as numbers, so "J10" comes before
    ''' "J9" in ascending order. After DoSort reverses the list, "J9" is listed first.
    ''' </summary>
    Private Function SortTranshipmentMovementUpdatePermit(ByVal firstTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit, ByVal secondTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit) As Integer
        If (firstTranshipmentMovementUpdatePermit Is Nothing) Then
            If (secondTranshipmentMovementUpdatePermit Is Nothing) Then
                Return 0
            Else
                Return -1
            End If
        Else
            If (secondTranshipmentMovementUpdatePermit Is Nothing) Then
                Return 1
            Else
                ' CompareTo is called on the first permit's HeaderJobNumber, so that value must
                ' not be Nothing. If only the second is Nothing, String.CompareTo returns 1 and
                ' the first permit ranks higher.
                Return firstTranshipmentMovementUpdatePermit.HeaderJobNumber.CompareTo(secondTranshipmentMovementUpdatePermit.HeaderJobNumber)
            End If
        End If


    End Function

#End Region

End Class
