' Builds a list of InNonPaymentUpdatePermit items from DataSets returned by the
' CLS.InNonPaymentUpdatePermitDC data component, which is reached through the
' IInNonPaymentUpdatePermit interface. Each constructor passes its filter arguments to the
' matching Load overload unless blnLoad is False. Every Load reads the rows of the first table,
' trims the Job_Number, CR_Number, User_ID and Message_Type columns, and has a new item fill
' itself from those four keys. Loads add to whatever the list already holds; only Refresh clears
' it first. FindCore and GetItem match items on a lowercased join of the four header keys, and
' DoSort leaves items in descending HeaderJobNumber order.
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports CLS = QuareVel.DC

''' <summary>
''' The class inherits the generic List directly, so Add, Clear, Sort, Reverse, Count and Item come
''' from the framework list and loading raises no change events.
''' </summary>
Public Class InNonPaymentUpdatePermits
    Inherits System.Collections.Generic.List(Of InNonPaymentUpdatePermit)

#Region " Constructors "
    ''' <summary>
    ''' With blnLoad False the result is an empty list and the filter arguments are not stored
    ''' anywhere, so a later load must pass them again.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    ''' <summary>
    ''' Adds a message-status filter to the three-key form. The Load overload it calls is private,
    ''' so this constructor is the only way in from outside.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' When blnLoad is True, objProgressBar must not be Nothing, because Load sets its Maximum
    ''' before reading any rows. ByRef gives Load the caller's bar, but Load only sets properties on
    ''' it and never reassigns it.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, _
         ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' Filters by permit approval code, importer name and an approval date range. The matching
    ''' public Load gets its data from LoadProxy instead of LoadRecords.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, _
                   Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If

    End Sub

    ''' <summary>
    ''' This is the widest search: job, declaration type, importer, exporter, carrier agents, flight
    ''' numbers, vessel names and an approval date range. It also reports progress through the
    ''' passed bar, so that bar must exist when blnLoad is True.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, _
                    ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, objProgressBar)
        End If

    End Sub

    ''' <summary>
    ''' Filters by permit number, job number reference and an approval date range. The matching
    ''' public Load also uses LoadProxy.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, _
                   Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strPermitNumber, strJobNumberReference, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If

    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Three-key load, also reached through Refresh. A new data component is created on each call
    ''' and released once the DataSet has been returned.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim iINPL As IInNonPaymentUpdatePermit = New CLS.InNonPaymentUpdatePermitDC
            ' Only Tables(0) is read. If the DataSet has no tables, the loop throws and the
            ' exception goes back to the caller.
            Dim source As DataSet = iINPL.LoadRecords(strCRNumber, strUserID, strMessageType)
            iINPL = Nothing    ' create an instance of inNonPayment permit and get data

            ' add the newly created object to the collection.
            For Each drInNonPayment As DataRow In source.Tables(0).Rows
                ' Each row yields a new item that loads its own data through LoadRecord, keyed by
                ' the row's four columns. Convert.ToString turns a DBNull cell into an empty
                ' string, so Trim never runs on Nothing.
                Dim theInNonPayment As New InNonPaymentUpdatePermit()
                theInNonPayment.LoadRecord(Convert.ToString(drInNonPayment("Job_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("CR_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("User_ID")).Trim(), _
                    Convert.ToString(drInNonPayment("Message_Type")).Trim())

                ' The item is added only after LoadRecord returns, so an item whose load throws
                ' never joins the list. Items added from earlier rows stay in it.
                Me.Add(theInNonPayment)
            Next

            source = Nothing
        Catch ex As Exception
            ' Any failure from the data component or from LoadRecord reaches the caller, and the
            ' list keeps every item added before the failure.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the date-range load with progress reporting, and it is private. Only the matching
    ''' constructor reaches it.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar)
        Try
            Dim iCODLUpdate As IInNonPaymentUpdatePermit = New CLS.InNonPaymentUpdatePermitDC
            Dim source As DataSet = iCODLUpdate.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            iCODLUpdate = Nothing    ' create an instance of inNonPayment permit and get data
            ' Maximum is set to the row count, so 25 rows give a Maximum of 25. With zero rows
            ' Maximum becomes 0 and the loop body never runs.
            objProgressBar.Maximum = source.Tables(0).Rows.Count
            ' add the newly created object to the collection.
            For Each drInNonPayment As DataRow In source.Tables(0).Rows
                Dim theInNonPayment As New InNonPaymentUpdatePermit()
                theInNonPayment.LoadRecord(Convert.ToString(drInNonPayment("Job_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("CR_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("User_ID")).Trim(), _
                    Convert.ToString(drInNonPayment("Message_Type")).Trim())

                Me.Add(theInNonPayment)
                ' Value moves forward by the bar's Step once per added row. With Step set to 1 and
                ' 25 rows, the bar reaches Maximum exactly on the last row.
                objProgressBar.PerformStep()
            Next

            source = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Message-status load, private and used only by its constructor. Like the others, it appends
    ''' to the list without clearing it.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Try
            Dim iINPL As IInNonPaymentUpdatePermit = New CLS.InNonPaymentUpdatePermitDC
            Dim source As DataSet = iINPL.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            iINPL = Nothing    ' create an instance of inNonPayment permit and get data

            ' add the newly created object to the collection.
            For Each drInNonPayment As DataRow In source.Tables(0).Rows
                Dim theInNonPayment As New InNonPaymentUpdatePermit()
                theInNonPayment.LoadRecord(Convert.ToString(drInNonPayment("Job_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("CR_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("User_ID")).Trim(), _
                    Convert.ToString(drInNonPayment("Message_Type")).Trim())

                Me.Add(theInNonPayment)
            Next

            source = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public, so callers can run this search on a list built with blnLoad False. Calling it twice
    ''' with the same filters adds the same rows twice, because nothing is cleared.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date)
        Try
            Dim iINPL As IInNonPaymentUpdatePermit = New CLS.InNonPaymentUpdatePermitDC
            Dim source As DataSet = iINPL.LoadProxy(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateTo, dtePermitApprovalDateFrom)
            iINPL = Nothing    ' create an instance of inNonPayment permit and get data

            ' add the newly created object to the collection.
            For Each drInNonPayment As DataRow In source.Tables(0).Rows
                Dim theInNonPayment As New InNonPaymentUpdatePermit()
                theInNonPayment.LoadRecord(Convert.ToString(drInNonPayment("Job_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("CR_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("User_ID")).Trim(), _
                    Convert.ToString(drInNonPayment("Message_Type")).Trim())

                Me.Add(theInNonPayment)
            Next

            source = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public search across many filters, with progress reporting. The bar must not be Nothing,
    ''' since its Maximum is set as soon as the data arrives.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String,
                    ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date,
                    ByVal dtePermitApprovalDateTo As Date, ByRef objProgressBar As ToolStripProgressBar)
        Try
            Dim iINPL As IInNonPaymentUpdatePermit = New CLS.InNonPaymentUpdatePermitDC
            Dim source As DataSet = iINPL.LoadProxy(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
            iINPL = Nothing    ' create an instance of inNonPayment permit and get data
            objProgressBar.Maximum = source.Tables(0).Rows.Count

            ' add the newly created object to the collection.
            For Each drInNonPayment As DataRow In source.Tables(0).Rows
                Dim theInNonPayment As New InNonPaymentUpdatePermit()
                theInNonPayment.LoadRecord(Convert.ToString(drInNonPayment("Job_Number")).Trim(), Convert.ToString(drInNonPayment("CR_Number")).Trim(), Convert.ToString(drInNonPayment("User_ID")).Trim(), Convert.ToString(drInNonPayment("Message_Type")).Trim())
                ' In this overload the bar steps before the item is added rather than after; the
                ' per-row count of steps is the same.
                objProgressBar.PerformStep()
                Me.Add(theInNonPayment)
            Next

            source = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public permit-number search that appends to the existing items in the same way as the other
    ''' public loads.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date)
        Try
            Dim iINPL As IInNonPaymentUpdatePermit = New CLS.InNonPaymentUpdatePermitDC
            Dim source As DataSet = iINPL.LoadProxy(strCRNumber, strJobNumber, strUserID, strMessageType, strPermitNumber, strJobNumberReference, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
            iINPL = Nothing    ' create an instance of inNonPayment permit and get data

            ' add the newly created object to the collection.
            For Each drInNonPayment As DataRow In source.Tables(0).Rows
                Dim theInNonPayment As New InNonPaymentUpdatePermit()
                theInNonPayment.LoadRecord(Convert.ToString(drInNonPayment("Job_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("CR_Number")).Trim(), _
                    Convert.ToString(drInNonPayment("User_ID")).Trim(), _
                    Convert.ToString(drInNonPayment("Message_Type")).Trim())

                Me.Add(theInNonPayment)
            Next

            source = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The list is cleared first so reloading does not duplicate items. Refresh always uses the
    ''' three-key load, so a list built by any other constructor is replaced by the three-key
    ''' result.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Constant True, reporting that the list can be searched by key through FindCore.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Constant True, reporting that ordering is supported, as DoSort provides.
    ''' </summary>
    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Scans from index 0 and returns the first index whose lowercased JobNumber, CRNumber, UserID
    ''' and MessageType, joined with no separator, equal the lowercased key; it returns -1 when none
    ''' match. For example, JobNumber "J1", CRNumber "CR9", UserID "Ann" and MessageType "IN" match
    ''' the key "j1cr9annin" in any letter case. The prop argument is never read, and a Nothing key
    ''' throws on ToLower.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        ' An Integer starts at 0 by default, so the scan begins at the first item.
        Dim i As Integer
        Try
            While ((i < Me.Count))
                If ((Me.Item(i).InNonPayment.Header.JobNumber.ToLower + Me.Item(i).InNonPayment.Header.CRNumber.ToLower + Me.Item(i).InNonPayment.Header.UserID.ToLower + Me.Item(i).InNonPayment.Header.MessageType.ToLower) = CType(key, String).ToLower) Then
                    Return i
                End If

                i = (i + 1)
            End While

            Return -1
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Uses the same joined, case-insensitive key as FindCore. It returns a separate item filled
    ''' from the first match's header, and when nothing matches it returns the new, unfilled item
    ''' instead of Nothing. A caller therefore cannot detect a miss by testing for Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As InNonPaymentUpdatePermit
        Dim theInNonPaymentUpdatePermit As InNonPaymentUpdatePermit = New InNonPaymentUpdatePermit
        Try
            For Each theInNonPaymentUpdatePermit1 As InNonPaymentUpdatePermit In Me
                If ((theInNonPaymentUpdatePermit1.InNonPayment.Header.JobNumber.ToLower + theInNonPaymentUpdatePermit1.InNonPayment.Header.CRNumber.ToLower + theInNonPaymentUpdatePermit1.InNonPayment.Header.UserID.ToLower + theInNonPaymentUpdatePermit1.InNonPayment.Header.MessageType.ToLower) = CType(key, String).ToLower) Then
                    ' Only JobNumber, CRNumber and UserID are trimmed when copied; the other
                    ' header values are assigned as they are. Any header property not assigned
                    ' below keeps the value the new item started with.
                    theInNonPaymentUpdatePermit.InNonPayment.Header.JobNumber = theInNonPaymentUpdatePermit1.InNonPayment.Header.JobNumber.Trim
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CRNumber = theInNonPaymentUpdatePermit1.InNonPayment.Header.CRNumber.Trim
                    theInNonPaymentUpdatePermit.InNonPayment.Header.UserID = theInNonPaymentUpdatePermit1.InNonPayment.Header.UserID.Trim
                    theInNonPaymentUpdatePermit.InNonPayment.Header.MessageReference = theInNonPaymentUpdatePermit1.InNonPayment.Header.MessageReference
                    theInNonPaymentUpdatePermit.InNonPayment.Header.UCRID = theInNonPaymentUpdatePermit1.InNonPayment.Header.UCRID
                    theInNonPaymentUpdatePermit.InNonPayment.Header.UCRDate = theInNonPaymentUpdatePermit1.InNonPayment.Header.UCRDate
                    theInNonPaymentUpdatePermit.InNonPayment.Header.UCRSequence = theInNonPaymentUpdatePermit1.InNonPayment.Header.UCRSequence
                    theInNonPaymentUpdatePermit.InNonPayment.Header.DeclarantID = theInNonPaymentUpdatePermit1.InNonPayment.Header.DeclarantID
                    theInNonPaymentUpdatePermit.InNonPayment.Header.IssuingAuthorityID = theInNonPaymentUpdatePermit1.InNonPayment.Header.IssuingAuthorityID
                    theInNonPaymentUpdatePermit.InNonPayment.Header.MessageType = theInNonPaymentUpdatePermit1.InNonPayment.Header.MessageType
                    theInNonPaymentUpdatePermit.InNonPayment.Header.DeclarationType = theInNonPaymentUpdatePermit1.InNonPayment.Header.DeclarationType
                    theInNonPaymentUpdatePermit.InNonPayment.Header.ApplicationType = theInNonPaymentUpdatePermit1.InNonPayment.Header.ApplicationType
                    theInNonPaymentUpdatePermit.InNonPayment.Header.DeclarationIndicator = theInNonPaymentUpdatePermit1.InNonPayment.Header.DeclarationIndicator
                    theInNonPaymentUpdatePermit.InNonPayment.Header.PreviousPermitNumber = theInNonPaymentUpdatePermit1.InNonPayment.Header.PreviousPermitNumber
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CertificateAdditionalInformation1 = theInNonPaymentUpdatePermit1.InNonPayment.Header.CertificateAdditionalInformation1
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CertificateAdditionalInformation2 = theInNonPaymentUpdatePermit1.InNonPayment.Header.CertificateAdditionalInformation2
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CertificateAdditionalInformation3 = theInNonPaymentUpdatePermit1.InNonPayment.Header.CertificateAdditionalInformation3
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CertificateAdditionalInformation4 = theInNonPaymentUpdatePermit1.InNonPayment.Header.CertificateAdditionalInformation4
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CertificateAdditionalInformation5 = theInNonPaymentUpdatePermit1.InNonPayment.Header.CertificateAdditionalInformation5
                    theInNonPaymentUpdatePermit.InNonPayment.Header.AdditionalRecipientID1 = theInNonPaymentUpdatePermit1.InNonPayment.Header.AdditionalRecipientID1
                    theInNonPaymentUpdatePermit.InNonPayment.Header.AdditionalRecipientID2 = theInNonPaymentUpdatePermit1.InNonPayment.Header.AdditionalRecipientID2
                    theInNonPaymentUpdatePermit.InNonPayment.Header.AdditionalRecipientID3 = theInNonPaymentUpdatePermit1.InNonPayment.Header.AdditionalRecipientID3
                    theInNonPaymentUpdatePermit.InNonPayment.Header.BankerGuaranteeCode = theInNonPaymentUpdatePermit1.InNonPayment.Header.BankerGuaranteeCode
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CancellationReasonCode = theInNonPaymentUpdatePermit1.InNonPayment.Header.CancellationReasonCode
                    theInNonPaymentUpdatePermit.InNonPayment.Header.StrategicGoodsIndicator = theInNonPaymentUpdatePermit1.InNonPayment.Header.StrategicGoodsIndicator
                    theInNonPaymentUpdatePermit.InNonPayment.Header.SeastoreGoodsIndicator = theInNonPaymentUpdatePermit1.InNonPayment.Header.SeastoreGoodsIndicator
                    theInNonPaymentUpdatePermit.InNonPayment.Header.WithCOIndicator = theInNonPaymentUpdatePermit1.InNonPayment.Header.WithCOIndicator
                    theInNonPaymentUpdatePermit.InNonPayment.Header.CompleteIndicator = theInNonPaymentUpdatePermit1.InNonPayment.Header.CompleteIndicator
                    theInNonPaymentUpdatePermit.InNonPayment.Header.TaskID = theInNonPaymentUpdatePermit1.InNonPayment.Header.TaskID
                    theInNonPaymentUpdatePermit.InNonPayment.Header.TimeStamp = theInNonPaymentUpdatePermit1.InNonPayment.Header.TimeStamp
                    theInNonPaymentUpdatePermit.InNonPayment.Header.SubmissionDatetime = theInNonPaymentUpdatePermit1.InNonPayment.Header.SubmissionDatetime
                    theInNonPaymentUpdatePermit.InNonPayment.Header.DutyExemptionIndicator = theInNonPaymentUpdatePermit1.InNonPayment.Header.DutyExemptionIndicator
                    ' The loop stops at the first match, so when keys are duplicated, the earliest
                    ' item in list order is the one copied.
                    Exit For
                End If
            Next

            Return theInNonPaymentUpdatePermit
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ' Sorting
    Public Sub DoSort()
        ' Sort orders ascending by HeaderJobNumber, and Reverse then flips the whole list into
        ' descending order. For example, jobs A2, A10 and B1 sort to A10, A2, B1 and end as B1,
        ' A2, A10. List.Sort is not stable, so items with equal job numbers may end in any order.
        Me.Sort(AddressOf SortInNonPaymentUpdatePermit)
        Reverse()
    End Sub

    ''' <summary>
    ''' Orders Nothing before any item, so once DoSort reverses the list, Nothing entries end up
    ''' last.
    ''' </summary>
    Private Function SortInNonPaymentUpdatePermit(ByVal firstInNonPaymentUpdatePermit As InNonPaymentUpdatePermit, ByVal secondInNonPaymentUpdatePermit As InNonPaymentUpdatePermit) As Integer
        If firstInNonPaymentUpdatePermit Is Nothing Then
            If secondInNonPaymentUpdatePermit Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondInNonPaymentUpdatePermit Is Nothing Then
                Return 1
            Else
                ' Uses String.CompareTo, which is culture-sensitive. If the first item's
                ' HeaderJobNumber is Nothing, this call throws.
                Return firstInNonPaymentUpdatePermit.HeaderJobNumber.CompareTo(secondInNonPaymentUpdatePermit.HeaderJobNumber)
            End If
        End If
    End Function
#End Region

End Class
