' Reads one certificate's header, its detail rows and its "ADD" and "TRA" other-detail rows
' through the data-access classes, builds a Certificate object with those rows as children, and
' stores it in this dictionary. A single shared instance is created on the first GetInstance call.
' Its constructor runs Load at once, and Refresh clears the store and runs Load again. Each object
' is filled with Loading set to True and is set back to False only after its fields, and for the
' header its children, are assigned.
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Public Class CertificateMgr
    Inherits DictionaryBase
    ''' <summary>
    ''' Holds the one shared manager. No code here sets it back to Nothing, so once it is built
    ''' every later GetInstance call returns the same object.
    ''' </summary>
    Private Shared mobjCertificateMgr As CertificateMgr
    ''' <summary>
    ''' Only the first successful call's arguments are used; a later call with another job number
    ''' still gets the certificate loaded first, so switching certificates needs Refresh.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As CertificateMgr
        If mobjCertificateMgr Is Nothing Then
            mobjCertificateMgr = New CertificateMgr(strJobNumber, strCRNumber, strUserID)
        End If

        Return mobjCertificateMgr
    End Function

    ''' <summary>
    ''' Protected so outside code cannot call New and must use GetInstance. If Load throws here, the
    ''' assignment in GetInstance never happens, the shared field stays Nothing, and the next call
    ''' tries again.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Me.Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' The key comes from the certificate's own Key property; the underlying dictionary throws
    ''' ArgumentException if that key is already present or is Nothing.
    ''' </summary>
    Public Sub Add(ByVal obj As Certificate)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' The underlying dictionary returns Nothing for an absent key, so this returns Nothing rather
    ''' than throwing.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Certificate
        Return CType(Dictionary(Key), Certificate)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim drowDetails As DataRow
        Dim drowOthers As DataRow
        Try
            'This area for loading Header information'
            Dim objCertificate As ICertificate = New CertificateDC
            ' Every string field of the returned structure is trimmed below, so a Nothing value in
            ' any of them raises NullReferenceException.
            Dim sCertificate As structCertificate = objCertificate.Load(strJobNumber, strCRNumber, strUserID)
            objCertificate = Nothing

            ' The key is the three trimmed values joined with no separator; for example "J100 ",
            ' "7" and "ABC" give "J1007ABC".
            Dim oCertificate As New Certificate(sCertificate.JobNumber.Trim() + sCertificate.CRNumber.Trim() + sCertificate.UserID.Trim())
            With oCertificate
                ' Loading stays True until the details and other-details are attached near the end
                ' of this block.
                .Loading = True

                .Key = sCertificate.JobNumber.Trim() + sCertificate.CRNumber.Trim() + sCertificate.UserID.Trim()
                .JobNumber = sCertificate.JobNumber.Trim()
                .CRNumber = sCertificate.CRNumber.Trim()
                .UserID = sCertificate.UserID.Trim()
                .ApplicationProductType = sCertificate.ApplicationProductType.Trim()
                .EntryYear = sCertificate.EntryYear
                .GSPDonorCountry = sCertificate.GSPDonorCountry.Trim()
                .PreferenceContentPercent = sCertificate.PreferenceContentPercent
                .CurrencyCode = sCertificate.CurrencyCode.Trim()
                .CompleteIndicator = sCertificate.CompleteIndicator
                .TaskID = sCertificate.TaskID.Trim()
                .TimeStamp = sCertificate.TimeStamp

                'This area for loading Detail information'
                Dim objCertificateDetails As ICertificateDetails = New CertificateDetailsDC
                ' Only the first table of the returned DataSet is read.
                Dim datCertificateDetails As DataSet = objCertificateDetails.LoadRecords(.JobNumber, .CRNumber, .UserID)
                objCertificateDetails = Nothing

                For Each drowDetails In datCertificateDetails.Tables(0).Rows
                    ' The detail key adds the sequence number as integer text to the header key's
                    ' parts; for example "J1007ABC" with sequence 3 gives "J1007ABC3".
                    Dim certificateDetailsItem As New CertificateDetails(Convert.ToString(drowDetails("Job_Number")).Trim() + Convert.ToString(drowDetails("CR_Number")).Trim() + Convert.ToString(drowDetails("User_ID")).Trim() + Convert.ToInt32(drowDetails("Sequence_Number")).ToString())
                    With certificateDetailsItem
                        .Loading = True
                        .Key = Convert.ToString(drowDetails("Job_Number")).Trim() + Convert.ToString(drowDetails("CR_Number")).Trim() + Convert.ToString(drowDetails("User_ID")).Trim() + Convert.ToInt32(drowDetails("Sequence_Number")).ToString()
                        ' The key above is built from trimmed values, but JobNumber, CRNumber and
                        ' UserID are stored here untrimmed.
                        .JobNumber = Convert.ToString(drowDetails("Job_Number"))
                        .CRNumber = Convert.ToString(drowDetails("CR_Number"))
                        .UserID = Convert.ToString(drowDetails("User_ID"))
                        ' Convert.ToInt32 throws InvalidCastException on a DBNull, so
                        ' Sequence_Number and Copies_Numeric must not be null. Convert.ToString
                        ' turns a DBNull text column into an empty string.
                        .SequenceNumber = Convert.ToInt32(drowDetails("Sequence_Number"))
                        .CertificateType = Convert.ToString(drowDetails("Certificate_Type"))
                        .CopiesNumeric = Convert.ToInt32(drowDetails("Copies_Numeric"))
                        ' A null indicator is read as False.
                        .CompleteIndicator = If(IsDBNull(drowDetails("Complete_Indicator")), False, Convert.ToBoolean(drowDetails("Complete_Indicator")))
                        .TaskID = Convert.ToString(drowDetails("Task_ID")).Trim()
                        ' A null time stamp becomes the utilities' MinDate value.
                        .TimeStamp = If(IsDBNull(drowDetails("Time_Stamp")), CalnoRix.Utilities.CalnoRixConstant.MinDate(), Convert.ToDateTime(drowDetails("Time_Stamp")))
                        .Loading = False
                    End With
                    oCertificate.CertificateDetails.Add(certificateDetailsItem)
                    certificateDetailsItem = Nothing
                Next
                drowDetails = Nothing
                datCertificateDetails = Nothing

                'This area for loading Detail Others - ADD'
                Dim objCertificateDetailsOthers As ICertificateDetailsOthers = New CertificateDetailsOthersDC
                ' The "ADD" argument restricts this query to one kind of other-detail row; the
                ' "TRA" query below reads the other kind.
                Dim datCertificateDetailsOthers As DataSet = objCertificateDetailsOthers.LoadRecords(.JobNumber, .CRNumber, .UserID, "ADD")
                objCertificateDetailsOthers = Nothing

                For Each drowOthers In datCertificateDetailsOthers.Tables(0).Rows
                    ' The key includes Details_Type, so an ADD row and a TRA row with the same
                    ' sequence number get different keys in the shared CertificateDetailsOthers
                    ' collection.
                    Dim certificateDetailsOthersAddItem As New CertificateDetailsOthers(String.Concat(New String() {Convert.ToString(drowOthers("Job_Number")).Trim(), Convert.ToString(drowOthers("CR_Number")).Trim(), Convert.ToString(drowOthers("User_ID")).Trim(), Convert.ToString(drowOthers("Details_Type")).Trim(), Convert.ToInt32(drowOthers("Sequence_Number")).ToString()}))
                    With certificateDetailsOthersAddItem
                        .Loading = True
                        .Key = String.Concat(New String() {Convert.ToString(drowOthers("Job_Number")).Trim(), Convert.ToString(drowOthers("CR_Number")).Trim(), Convert.ToString(drowOthers("User_ID")).Trim(), Convert.ToString(drowOthers("Details_Type")).Trim(), Convert.ToInt32(drowOthers("Sequence_Number")).ToString()})
                        .JobNumber = Convert.ToString(drowOthers("Job_Number")).Trim()
                        .CRNumber = Convert.ToString(drowOthers("CR_Number")).Trim()
                        .UserID = Convert.ToString(drowOthers("User_ID")).Trim()
                        .DetailsType = Convert.ToString(drowOthers("Details_Type")).Trim()
                        .SequenceNumber = Convert.ToInt32(drowOthers("Sequence_Number"))
                        .DetailsItem = Convert.ToString(drowOthers("Details_Item")).Trim()
                        .CompleteIndicator = If(IsDBNull(drowOthers("Complete_Indicator")), False, Convert.ToBoolean(drowOthers("Complete_Indicator")))
                        .TaskID = Convert.ToString(drowOthers("Task_ID")).Trim()
                        .TimeStamp = If(IsDBNull(drowOthers("Time_Stamp")), CalnoRix.Utilities.CalnoRixConstant.MinDate(), Convert.ToDateTime(drowOthers("Time_Stamp")))
                        .Loading = False
                    End With

                    oCertificate.CertificateDetailsOthers.Add(certificateDetailsOthersAddItem)
                    certificateDetailsOthersAddItem = Nothing
                Next
                drowOthers = Nothing
                datCertificateDetailsOthers = Nothing

                'This area for loading Detail Others - TRADE'
                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                ' The TRA rows go into the same collection as the ADD rows, after them.
                datCertificateDetailsOthers = objCertificateDetailsOthers.LoadRecords(.JobNumber, .CRNumber, .UserID, "TRA")
                objCertificateDetailsOthers = Nothing

                For Each drowOthers In datCertificateDetailsOthers.Tables(0).Rows
                    Dim certificateDetailsOthersTradeItem As New CertificateDetailsOthers(String.Concat(New String() {Convert.ToString(drowOthers("Job_Number")).Trim(), Convert.ToString(drowOthers("CR_Number")).Trim(), Convert.ToString(drowOthers("User_ID")).Trim(), Convert.ToString(drowOthers("Details_Type")).Trim(), Convert.ToInt32(drowOthers("Sequence_Number")).ToString()}))
                    With certificateDetailsOthersTradeItem
                        .Loading = True
                        .Key = String.Concat(New String() {Convert.ToString(drowOthers("Job_Number")).Trim(), Convert.ToString(drowOthers("CR_Number")).Trim(), Convert.ToString(drowOthers("User_ID")).Trim(), Convert.ToString(drowOthers("Details_Type")).Trim(), Convert.ToInt32(drowOthers("Sequence_Number")).ToString()})
                        .JobNumber = Convert.ToString(drowOthers("Job_Number")).Trim()
                        .CRNumber = Convert.ToString(drowOthers("CR_Number")).Trim()
                        .UserID = Convert.ToString(drowOthers("User_ID")).Trim()
                        .DetailsType = Convert.ToString(drowOthers("Details_Type")).Trim()
                        .SequenceNumber = Convert.ToInt32(drowOthers("Sequence_Number"))
                        .DetailsItem = Convert.ToString(drowOthers("Details_Item")).Trim()
                        .CompleteIndicator = If(IsDBNull(drowOthers("Complete_Indicator")), False, Convert.ToBoolean(drowOthers("Complete_Indicator")))
                        .TaskID = Convert.ToString(drowOthers("Task_ID")).Trim()
                        .TimeStamp = If(IsDBNull(drowOthers("Time_Stamp")), CalnoRix.Utilities.CalnoRixConstant.MinDate(), Convert.ToDateTime(drowOthers("Time_Stamp")))
                        .Loading = False
                    End With

                    oCertificate.CertificateDetailsOthers.Add(certificateDetailsOthersTradeItem)
                    certificateDetailsOthersTradeItem = Nothing
                Next
                drowOthers = Nothing
                datCertificateDetailsOthers = Nothing

                .Loading = False
            End With

            ' Adding is the last step, so any failure above leaves the dictionary without this
            ' certificate. Add throws if the same key is already stored, which is why Refresh
            ' clears the dictionary first.
            Add(oCertificate)

            sCertificate = Nothing
        Catch ex As Exception
            ' Any failure in the data-access calls or the conversions above reaches the caller of
            ' the constructor or of Refresh.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The dictionary is cleared before loading, so if Load throws, the manager is left empty
    ''' rather than holding the old certificate.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dictionary.Clear()

        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
End Class
