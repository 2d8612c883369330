' Builds a list of InPayment records from rows returned by DC.InPaymentDC, which is reached
' through the IInPayment interface. Each constructor can call the Load overload matching its
' filters: by CR number, user and message type, optionally with message status, and with a date
' range plus a progress bar. Each row becomes a new InPayment, primed through LoadRecord with four
' trimmed key columns. FindCore and GetItem look items up by a key made from the same four header
' values, and DoSort puts the list in descending job-number order.
Imports System.ComponentModel

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces


Imports System.Windows.Forms

Imports System.Collections.Generic

''' <summary>
''' Add, Clear, Count, Item, Sort and Reverse all come from the List base, so the collection holds
''' no state of its own beyond its items.
''' </summary>
Public Class InPayments
    Inherits List(Of InPayment)

    ''' <summary>
    ''' Passing blnLoad as False leaves the list empty, and Refresh can fill it later.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
    End Sub

    ''' <summary>
    ''' When blnLoad is True, objProgressBar must not be Nothing, because Load writes its Maximum
    ''' before reading any row.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
    End Sub

    ''' <summary>
    ''' Convert.ToString turns DBNull column values into empty strings, so the Trim calls do not
    ''' fail on null columns.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim dr As DataRow
        Dim objTradeNetHeader As InPayment
        Try
            Dim dcInPayment As IInPayment = New DC.InPaymentDC
            Dim dsTradeNetHeader As DataSet = dcInPayment.LoadRecords(strCRNumber, strUserID, strMessageType)
            dcInPayment = Nothing
            ' Only the first table of the returned DataSet is read, so the data layer must return
            ' at least one table.
            For Each dr In dsTradeNetHeader.Tables(0).Rows
                objTradeNetHeader = New InPayment
                objTradeNetHeader.LoadRecord(Convert.ToString(dr.Item("Job_Number")).Trim, Convert.ToString(dr.Item("CR_Number")).Trim, Convert.ToString(dr.Item("User_ID")).Trim, Convert.ToString(dr.Item("Message_Type")).Trim)
                Add(objTradeNetHeader)
            Next
            dsTradeNetHeader = Nothing
        Catch oExcept As Exception
            Throw oExcept
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Dim dr As DataRow
        Dim objTradeNetHeader As InPayment
        Try
            Dim dcInPayment As IInPayment = New DC.InPaymentDC
            Dim dsTradeNetHeader As DataSet = dcInPayment.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            dcInPayment = Nothing
            Dim intCount As Integer = 0
            For Each dr In dsTradeNetHeader.Tables(0).Rows
                ' Null rows are skipped and not counted, so the list can hold fewer items than the
                ' table has rows.
                If Not dr Is Nothing Then
                    intCount += 1

                    objTradeNetHeader = New InPayment
                    objTradeNetHeader.LoadRecord(Convert.ToString(dr.Item("Job_Number")).Trim, Convert.ToString(dr.Item("CR_Number")).Trim, Convert.ToString(dr.Item("User_ID")).Trim, Convert.ToString(dr.Item("Message_Type")).Trim)
                    Add(objTradeNetHeader)
                End If
            Next
            dsTradeNetHeader = Nothing
        Catch oExcept As Exception
            Throw oExcept
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar)
        Dim dr As DataRow
        Dim objTradeNetHeader As InPayment
        Try
            Dim dcInPayment As IInPayment = New DC.InPaymentDC
            Dim dsTradeNetHeader As DataSet = dcInPayment.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo)
            dcInPayment = Nothing

            ' Maximum is set to the row count, but Value is not reset here. Each PerformStep
            ' advances by the bar's Step, so with a Step of 1 and a starting Value of 0, 50 rows
            ' bring the bar exactly to 50.
            objProgressBar.Maximum = dsTradeNetHeader.Tables(0).Rows.Count
            Dim intCount As Integer = 0
            For Each dr In dsTradeNetHeader.Tables(0).Rows
                If Not dr Is Nothing Then
                    objTradeNetHeader = New InPayment
                    objTradeNetHeader.LoadRecord(Convert.ToString(dr.Item("Job_Number")).Trim, Convert.ToString(dr.Item("CR_Number")).Trim, Convert.ToString(dr.Item("User_ID")).Trim, Convert.ToString(dr.Item("Message_Type")).Trim)
                    Add(objTradeNetHeader)
                    objProgressBar.PerformStep()
                End If
            Next
            dsTradeNetHeader = Nothing
        Catch oExcept As Exception
            Throw oExcept
        End Try
    End Sub

    ''' <summary>
    ''' Refresh always reloads with only the three basic filters, so a status or date range given at
    ''' construction is not applied again.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' These two properties return fixed values, and nothing in this class reads them.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return (True)
        End Get
    End Property

    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Linear search that ignores prop and compares key case-insensitively with the four header
    ''' values joined with no separator. For example, JobNumber "J1", CRNumber "CR9", UserID "U" and
    ''' MessageType "IN" match key "j1cr9uin". Because there is no separator, the same characters
    ''' split differently across the fields give the same key.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        Try
            ' i starts at 0, the default for an Integer.
            While i < Count
                ' key must be a String; CType raises an InvalidCastException for other types, and
                ' a Nothing key fails at ToLower.
                If (Me.Item(i).Header.JobNumber.ToLower & Me.Item(i).Header.CRNumber.ToLower & Me.Item(i).Header.UserID.ToLower & Me.Item(i).Header.MessageType.ToLower) = CType(key, String).ToLower Then
                    Return i
                End If
                i += 1
            End While
        Catch Ex As Exception
            Throw Ex
        End Try
        ' Returns -1 when no item matches or the list is empty.
        Return -1
    End Function

    ''' <summary>
    ''' Matches with the same joined lowercase key as FindCore, but returns a new, separate
    ''' InPayment filled with copies of the header values. JobNumber, CRNumber and UserID are
    ''' trimmed; the other fields are copied as they are. When nothing matches, the caller gets a
    ''' fresh, unfilled InPayment, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As InPayment
        Dim objInbox As New InPayment
        Try
            For Each objInPayment As InPayment In Me
                If (objInPayment.Header.JobNumber.ToLower & objInPayment.Header.CRNumber.ToLower & objInPayment.Header.UserID.ToLower & objInPayment.Header.MessageType.ToLower) = CType(key, String).ToLower Then
                    objInbox.Header.JobNumber = objInPayment.Header.JobNumber.Trim
                    objInbox.Header.CRNumber = objInPayment.Header.CRNumber.Trim
                    objInbox.Header.UserID = objInPayment.Header.UserID.Trim
                    objInbox.Header.MessageReference = objInPayment.Header.MessageReference
                    objInbox.Header.UCRID = objInPayment.Header.UCRID
                    objInbox.Header.UCRDate = objInPayment.Header.UCRDate
                    objInbox.Header.UCRSequence = objInPayment.Header.UCRSequence
                    objInbox.Header.DeclarantID = objInPayment.Header.DeclarantID
                    objInbox.Header.IssuingAuthorityID = objInPayment.Header.IssuingAuthorityID
                    objInbox.Header.MessageType = objInPayment.Header.MessageType
                    objInbox.Header.DeclarationType = objInPayment.Header.DeclarationType
                    objInbox.Header.ApplicationType = objInPayment.Header.ApplicationType
                    objInbox.Header.DeclarationIndicator = objInPayment.Header.DeclarationIndicator
                    objInbox.Header.PreviousPermitNumber = objInPayment.Header.PreviousPermitNumber
                    objInbox.Header.CertificateAdditionalInformation1 = objInPayment.Header.CertificateAdditionalInformation1
                    objInbox.Header.CertificateAdditionalInformation2 = objInPayment.Header.CertificateAdditionalInformation2
                    objInbox.Header.CertificateAdditionalInformation3 = objInPayment.Header.CertificateAdditionalInformation3
                    objInbox.Header.CertificateAdditionalInformation4 = objInPayment.Header.CertificateAdditionalInformation4
                    objInbox.Header.CertificateAdditionalInformation5 = objInPayment.Header.CertificateAdditionalInformation5
                    objInbox.Header.AdditionalRecipientID1 = objInPayment.Header.AdditionalRecipientID1
                    objInbox.Header.AdditionalRecipientID2 = objInPayment.Header.AdditionalRecipientID2
                    objInbox.Header.AdditionalRecipientID3 = objInPayment.Header.AdditionalRecipientID3
                    objInbox.Header.BankerGuaranteeCode = objInPayment.Header.BankerGuaranteeCode
                    objInbox.Header.CancellationReasonCode = objInPayment.Header.CancellationReasonCode
                    objInbox.Header.StrategicGoodsIndicator = objInPayment.Header.StrategicGoodsIndicator
                    objInbox.Header.SeastoreGoodsIndicator = objInPayment.Header.SeastoreGoodsIndicator
                    objInbox.Header.WithCOIndicator = objInPayment.Header.WithCOIndicator
                    objInbox.Header.CompleteIndicator = objInPayment.Header.CompleteIndicator
                    objInbox.Header.TaskID = objInPayment.Header.TaskID
                    objInbox.Header.TimeStamp = objInPayment.Header.TimeStamp
                    ' The first match wins, so later items with the same key are never copied.
                    Exit For
                End If
            Next
        Catch Ex As Exception
            Throw Ex
        End Try
        Return objInbox
    End Function

    ''' <summary>
    ''' Sort is ascending by HeaderJobNumber, and Reverse makes the result descending, so J1, J3, J2
    ''' become J3, J2, J1. List.Sort is not stable, so items with equal job numbers can end up in
    ''' any order.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortInPayment)
        Reverse()
    End Sub

    Private Function SortInPayment(ByVal firstInPayment As InPayment, ByVal secondInPayment As InPayment) As Integer

        ' Nothing sorts before any item in ascending order, so after Reverse any Nothing entries
        ' end up last.
        If firstInPayment Is Nothing Then
            If secondInPayment Is Nothing Then Return 0
            Return -1
        Else
            ' First item is not a nothingstring.
            If secondInPayment Is Nothing Then Return 1
        End If

        ' Compares HeaderJobNumber rather than Header.JobNumber, and a Nothing value there on the
        ' first item makes CompareTo throw.
        Return firstInPayment.HeaderJobNumber.CompareTo(secondInPayment.HeaderJobNumber)
    End Function
End Class
