' Builds an in-memory list of in-payment permit records from data-layer queries and offers lookup
' and sorting over it. Each constructor takes a set of filter values and, unless blnLoad is False,
' passes them to the matching Load overload. That overload creates a DC.InPaymentPermitDC, runs
' one query through the IInPaymentPermit interface, and turns every row of the first result table
' into an InPaymentPermit filled from four trimmed key columns. Overloads that take a
' ToolStripProgressBar size it to the row count and step it once per row. FindCore and GetItem
' match items on the same lowercased composite key, and DoSort orders the list by job number,
' highest first.
Imports QuareVel.Shared.Interfaces

''' <summary>
''' A List(Of InPaymentPermit) that can fill itself at construction. Load appends without clearing,
''' and only Refresh clears first, so calling a public Load overload on a filled list adds to what
''' is already there.
''' </summary>
Public Class InPaymentPermits
    Inherits List(Of InPaymentPermit) 'Specify the type of objects to be stored in this list.

    ''' <summary>
    ''' Passing blnLoad as False leaves the list empty, so the caller can fill it later through
    ''' Refresh or a public Load overload; every constructor below follows the same rule.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' The progress bar is passed ByRef but the Load overload only reads and steps it and never
    ''' reassigns it. It must not be Nothing when loading, because Load sets its Maximum.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' Filters by permit approval code, importer name and an approval date range, which the Load
    ''' overload sends through LoadProxy rather than LoadRecords.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, _
                   ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, ByRef ObjProgressBar As ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, ObjProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' The widest search, covering job number, declaration type, party names, carrier agents,
    ''' flight and vessel names and an approval date range. All of these are forwarded unchanged to
    ''' the matching LoadProxy overload.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                   ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, _
                   ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, _
                   ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, _
                   ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, _
                 strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' Filters by a permit condition code and a date range, which the Load overload sends through
    ''' LoadPermitRecords.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitConditionCode As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strPermitConditionCode, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub


    ''' <summary>
    ''' Base load. It asks the data layer for records matching CR number, user ID and message type
    ''' and appends one InPaymentPermit per returned row, keeping any items already in the list.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim rowRecord As DataRow
        Dim dsData As DataSet
        Dim clsInPaymentPermitDC As IInPaymentPermit
        Dim objInPaymentPermit As InPaymentPermit

        Try
            clsInPaymentPermitDC = New DC.InPaymentPermitDC
            dsData = clsInPaymentPermitDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            ' Only the reference to the data-layer object is dropped here; the DataSet it returned
            ' is still read below.
            clsInPaymentPermitDC = Nothing
            ' Only the first table of the DataSet is read. When that table has zero rows, the list
            ' is left unchanged.
            For Each rowRecord In dsData.Tables(0).Rows
                objInPaymentPermit = New InPaymentPermit
                ' Convert.ToString turns a DBNull column into an empty string, so Trim never meets
                ' Nothing for a null database value. Each item receives only these four key values
                ' from the row; any further filling is left to LoadRecord.
                objInPaymentPermit.LoadRecord(Convert.ToString(rowRecord.Item("Job_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("CR_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("User_ID")).Trim, _
                                              Convert.ToString(rowRecord.Item("Message_Type")).Trim)
                Me.Add(objInPaymentPermit)
            Next
            dsData = Nothing
        Catch ex As Exception
            ' Errors from the data layer or from a missing column reach the caller, and items
            ' added before the failure stay in the list.
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Same row handling as the base Load, limited to a date range and reporting progress as it
    ''' goes.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar)
        Dim rowRecord As DataRow
        Dim dsData As DataSet
        Dim clsInPaymentPermitDC As IInPaymentPermit
        Dim objInPaymentPermit As InPaymentPermit

        Try
            clsInPaymentPermitDC = New DC.InPaymentPermitDC
            dsData = clsInPaymentPermitDC.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            clsInPaymentPermitDC = Nothing
            ' Maximum equals the row count, so 40 rows give Maximum 40, and with a Step of 1 the
            ' bar is full after the last row. Value is not reset here, and PerformStep clamps it
            ' at Maximum, so a larger Step only fills the bar sooner.
            objProgressBar.Maximum = dsData.Tables(0).Rows.Count
            For Each rowRecord In dsData.Tables(0).Rows
                objInPaymentPermit = New InPaymentPermit
                objInPaymentPermit.LoadRecord(Convert.ToString(rowRecord.Item("Job_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("CR_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("User_ID")).Trim, _
                                              Convert.ToString(rowRecord.Item("Message_Type")).Trim)
                Me.Add(objInPaymentPermit)
                objProgressBar.PerformStep()
            Next
            dsData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Narrows the base query by message status and reports no progress.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Dim rowRecord As DataRow
        Dim dsData As DataSet
        Dim clsInPaymentPermitDC As IInPaymentPermit
        Dim objInPaymentPermit As InPaymentPermit

        Try
            clsInPaymentPermitDC = New DC.InPaymentPermitDC
            dsData = clsInPaymentPermitDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            clsInPaymentPermitDC = Nothing
            For Each rowRecord In dsData.Tables(0).Rows
                objInPaymentPermit = New InPaymentPermit
                objInPaymentPermit.LoadRecord(Convert.ToString(rowRecord.Item("Job_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("CR_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("User_ID")).Trim, _
                                              Convert.ToString(rowRecord.Item("Message_Type")).Trim)
                Me.Add(objInPaymentPermit)
            Next
            dsData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public, so a list built with blnLoad False can be filled later. Rows come from LoadProxy.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                    ByVal strPermitApprovalCode As String, ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, ByRef ObjProgressBar As ToolStripProgressBar)

        Dim rowRecord As DataRow
        Dim dsData As DataSet
        Dim clsInPaymentPermitDC As IInPaymentPermit
        Dim objInPaymentPermit As InPaymentPermit

        Try
            clsInPaymentPermitDC = New DC.InPaymentPermitDC
            dsData = clsInPaymentPermitDC.LoadProxy(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateTo, dtePermitApprovalDateFrom)
            clsInPaymentPermitDC = Nothing
            ObjProgressBar.Maximum = dsData.Tables(0).Rows.Count
            For Each rowRecord In dsData.Tables(0).Rows
                objInPaymentPermit = New InPaymentPermit
                objInPaymentPermit.LoadRecord(Convert.ToString(rowRecord.Item("Job_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("CR_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("User_ID")).Trim, _
                                              Convert.ToString(rowRecord.Item("Message_Type")).Trim)
                ' Here the bar is stepped before the item is added, whereas the other overloads
                ' step after adding, so a failing Add leaves that row already counted on the bar.
                ObjProgressBar.PerformStep()
                Me.Add(objInPaymentPermit)

            Next
            dsData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public counterpart of the widest constructor. Every filter goes to LoadProxy in the order it
    ''' was received, and the rows are then handled as in the base Load.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                    ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, _
                    ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, _
                    ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, ByRef objProgressBar As ToolStripProgressBar)

        Dim rowRecord As DataRow
        Dim dsData As DataSet
        Dim clsInPaymentPermitDC As IInPaymentPermit
        Dim objInPaymentPermit As InPaymentPermit

        Try
            clsInPaymentPermitDC = New DC.InPaymentPermitDC
            dsData = clsInPaymentPermitDC.LoadProxy(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, _
                 strInCarrierAgent, strExporterName, strOutCarrierAgent, strInFlightNumber, strOutFlightNumber, strInVesselName, _
                 strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
            clsInPaymentPermitDC = Nothing
            objProgressBar.Maximum = dsData.Tables(0).Rows.Count
            For Each rowRecord In dsData.Tables(0).Rows
                objInPaymentPermit = New InPaymentPermit
                objInPaymentPermit.LoadRecord(Convert.ToString(rowRecord.Item("Job_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("CR_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("User_ID")).Trim, _
                                              Convert.ToString(rowRecord.Item("Message_Type")).Trim)
                Me.Add(objInPaymentPermit)
                objProgressBar.PerformStep()
            Next
            dsData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The condition code and date range are applied by the LoadPermitRecords query. The rows it
    ''' returns are turned into items exactly as in the other overloads.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitConditionCode As String, _
                    ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar)
        Dim rowRecord As DataRow
        Dim dsData As DataSet
        Dim clsInPaymentPermitDC As IInPaymentPermit
        Dim objInPaymentPermit As InPaymentPermit

        Try
            clsInPaymentPermitDC = New DC.InPaymentPermitDC
            dsData = clsInPaymentPermitDC.LoadPermitRecords(strCRNumber, strUserID, strMessageType, strPermitConditionCode, dteDateFrom, dteDateTo)
            clsInPaymentPermitDC = Nothing
            objProgressBar.Maximum = dsData.Tables(0).Rows.Count
            For Each rowRecord In dsData.Tables(0).Rows
                objInPaymentPermit = New InPaymentPermit
                objInPaymentPermit.LoadRecord(Convert.ToString(rowRecord.Item("Job_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("CR_Number")).Trim, _
                                              Convert.ToString(rowRecord.Item("User_ID")).Trim, _
                                              Convert.ToString(rowRecord.Item("Message_Type")).Trim)
                Me.Add(objInPaymentPermit)
                objProgressBar.PerformStep()
            Next
            dsData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Clearing first keeps the reload from duplicating items. The reload always reuses the
    ''' three-filter Load, so a list first built with date, status or other filters comes back
    ''' holding the wider base result.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Linear search from index 0 that returns the index of the first matching item, or -1 if none
    ''' matches. An item's key is its lowercased JobNumber, CRNumber, UserID and MessageType joined
    ''' with no separator, compared with the lowercased key. For JobNumber J1, CRNumber CR9, UserID
    ''' u7 and MessageType IPT, the item key is j1cr9u7ipt, so the key J1CR9U7IPT matches. With no
    ''' separator, field values that split the same text differently give the same key.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer

        Try
            While i < Me.Count
                ' A key that is Nothing, or a header field that is Nothing, raises on ToLower, and
                ' the Catch rethrows it.
                If CType(Me.Item(i).InPayment.Header.JobNumber.ToLower + Me.Item(i).InPayment.Header.CRNumber.ToLower + Me.Item(i).InPayment.Header.UserID.ToLower + Me.Item(i).InPayment.Header.MessageType.ToLower, String) = CType(key, String).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a new InPaymentPermit holding copies of the header fields of the first item whose
    ''' composite key matches, built the same way as in FindCore. When nothing matches, the freshly
    ''' created object is returned instead of Nothing, so a miss shows up only as default header
    ''' values.
    ''' </summary>
    Public Overloads Function GetItem(ByVal key As Object) As InPaymentPermit
        ' Created before the search so that there is always an object to return, whether or not
        ' any item matches.
        Dim objInPaymentPermit As New InPaymentPermit

        Try
            For Each InPaymentPermit In Me
                If CType(InPaymentPermit.InPayment.Header.JobNumber.ToLower + InPaymentPermit.InPayment.Header.CRNumber.ToLower + InPaymentPermit.InPayment.Header.UserID.ToLower + InPaymentPermit.InPayment.Header.MessageType.ToLower, String) = CType(key, String).ToLower Then
                    ' Only the three key fields are trimmed; every other header field below is
                    ' copied as it stands.
                    objInPaymentPermit.InPayment.Header.JobNumber = InPaymentPermit.InPayment.Header.JobNumber.Trim
                    objInPaymentPermit.InPayment.Header.CRNumber = InPaymentPermit.InPayment.Header.CRNumber.Trim
                    objInPaymentPermit.InPayment.Header.UserID = InPaymentPermit.InPayment.Header.UserID.Trim
                    objInPaymentPermit.InPayment.Header.MessageReference = InPaymentPermit.InPayment.Header.MessageReference
                    objInPaymentPermit.InPayment.Header.UCRID = InPaymentPermit.InPayment.Header.UCRID
                    objInPaymentPermit.InPayment.Header.UCRDate = InPaymentPermit.InPayment.Header.UCRDate
                    objInPaymentPermit.InPayment.Header.UCRSequence = InPaymentPermit.InPayment.Header.UCRSequence
                    objInPaymentPermit.InPayment.Header.DeclarantID = InPaymentPermit.InPayment.Header.DeclarantID
                    objInPaymentPermit.InPayment.Header.IssuingAuthorityID = InPaymentPermit.InPayment.Header.IssuingAuthorityID
                    objInPaymentPermit.InPayment.Header.MessageType = InPaymentPermit.InPayment.Header.MessageType
                    objInPaymentPermit.InPayment.Header.DeclarationType = InPaymentPermit.InPayment.Header.DeclarationType
                    objInPaymentPermit.InPayment.Header.ApplicationType = InPaymentPermit.InPayment.Header.ApplicationType
                    objInPaymentPermit.InPayment.Header.DeclarationIndicator = InPaymentPermit.InPayment.Header.DeclarationIndicator
                    objInPaymentPermit.InPayment.Header.PreviousPermitNumber = InPaymentPermit.InPayment.Header.PreviousPermitNumber
                    objInPaymentPermit.InPayment.Header.CertificateAdditionalInformation1 = InPaymentPermit.InPayment.Header.CertificateAdditionalInformation1
                    objInPaymentPermit.InPayment.Header.CertificateAdditionalInformation2 = InPaymentPermit.InPayment.Header.CertificateAdditionalInformation2
                    objInPaymentPermit.InPayment.Header.CertificateAdditionalInformation3 = InPaymentPermit.InPayment.Header.CertificateAdditionalInformation3
                    objInPaymentPermit.InPayment.Header.CertificateAdditionalInformation4 = InPaymentPermit.InPayment.Header.CertificateAdditionalInformation4
                    objInPaymentPermit.InPayment.Header.CertificateAdditionalInformation5 = InPaymentPermit.InPayment.Header.CertificateAdditionalInformation5
                    objInPaymentPermit.InPayment.Header.AdditionalRecipientID1 = InPaymentPermit.InPayment.Header.AdditionalRecipientID1
                    objInPaymentPermit.InPayment.Header.AdditionalRecipientID2 = InPaymentPermit.InPayment.Header.AdditionalRecipientID2
                    objInPaymentPermit.InPayment.Header.AdditionalRecipientID3 = InPaymentPermit.InPayment.Header.AdditionalRecipientID3
                    objInPaymentPermit.InPayment.Header.BankerGuaranteeCode = InPaymentPermit.InPayment.Header.BankerGuaranteeCode
                    objInPaymentPermit.InPayment.Header.CancellationReasonCode = InPaymentPermit.InPayment.Header.CancellationReasonCode
                    objInPaymentPermit.InPayment.Header.StrategicGoodsIndicator = InPaymentPermit.InPayment.Header.StrategicGoodsIndicator
                    objInPaymentPermit.InPayment.Header.SeastoreGoodsIndicator = InPaymentPermit.InPayment.Header.SeastoreGoodsIndicator
                    objInPaymentPermit.InPayment.Header.WithCOIndicator = InPaymentPermit.InPayment.Header.WithCOIndicator
                    objInPaymentPermit.InPayment.Header.SubmissionDatetime = InPaymentPermit.InPayment.Header.SubmissionDatetime
                    objInPaymentPermit.InPayment.Header.CompleteIndicator = InPaymentPermit.InPayment.Header.CompleteIndicator
                    objInPaymentPermit.InPayment.Header.TaskID = InPaymentPermit.InPayment.Header.TaskID
                    objInPaymentPermit.InPayment.Header.TimeStamp = InPaymentPermit.InPayment.Header.TimeStamp
                    ' Stops at the first match, so later items with the same composite key are
                    ' never copied.
                    Exit For
                End If
            Next
            Return objInPaymentPermit
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sorts ascending by HeaderJobNumber and then reverses in place, giving descending order. For
    ''' example, J1, J3, J2 becomes J1, J2, J3 and then J3, J2, J1. Items that are Nothing sort
    ''' first and so end up last. List.Sort is not stable, so items with equal job numbers may
    ''' change their relative order.
    ''' </summary>
    Public Sub DoSort()
        Me.Sort(AddressOf SortInPaymentPermit)
        ' List(Of T).Reverse is an instance method, so the list itself is reversed rather than a
        ' reversed sequence being returned and discarded.
        Me.Reverse()
    End Sub

    ''' <summary>
    ''' Comparison delegate for List.Sort. Nothing counts as smaller than any item, and two Nothings
    ''' count as equal. Otherwise String.CompareTo on HeaderJobNumber decides, which follows the
    ''' current culture's ordering rather than plain character codes.
    ''' </summary>
    Private Function SortInPaymentPermit(ByVal firstInPaymentPermit As InPaymentPermit, ByVal secondInPaymentPermit As InPaymentPermit) As Integer
        Dim intResult As Integer

        ' Check for nulls.
        If firstInPaymentPermit Is Nothing Then
            If secondInPaymentPermit Is Nothing Then
                Return 0
            Else : Return -1
            End If
        Else
            If secondInPaymentPermit Is Nothing Then
                Return 1
            End If
        End If
        intResult = firstInPaymentPermit.HeaderJobNumber.CompareTo(secondInPaymentPermit.HeaderJobNumber)
        Return intResult
    End Function

End Class
