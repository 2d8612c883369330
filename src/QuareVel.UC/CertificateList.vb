' Builds a bindable list that holds one certificate, read through data-access classes, with its
' detail rows and its "other details" rows attached to it. The constructor or Refresh calls Load.
' Load fetches the certificate header, then its detail records, then the other-details records of
' type ADD and then of type TRA. Each object it builds is marked as loading while its properties
' are filled. FindCore and GetItem both locate an item by comparing the lower-cased concatenation
' of its job number, CR number and user ID with a lower-cased key.
Imports System.ComponentModel
Imports CalnoRix.Utilities
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

''' <summary>
''' Inherits BindingList so that bound controls are notified when Load adds the certificate or
''' Refresh clears the list. A successful Load or Refresh leaves one certificate in the list.
''' </summary>
Public Class CertificateList
    Inherits BindingList(Of Certificate)

    ''' <summary>
    ''' Passing blnLoad as False leaves the list empty, so nothing is fetched until Refresh is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New
        If blnLoad = True Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    ''' <summary>
    ''' The certificate is added to the list only at the end, after all of its child rows are
    ''' attached. An exception at any earlier step therefore leaves the list as it was.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim drCert As DataRow
        Dim drCertDetailsOthers As DataRow
        Try
            'Load Certificate:
            Dim icertificate As ICertificate = New CertificateDC
            ' The data-access object is used for this one call and then dropped; the child loads
            ' below create their own objects the same way.
            Dim sCertificate As structCertificate = icertificate.Load(strJobNumber, strCRNumber, strUserID)
            icertificate = Nothing
            ' The key joins the three trimmed values with no separator, so job "J1 ", CR "C2" and
            ' user "U3" give the key "J1C2U3".
            Dim oCertificate As New Certificate(sCertificate.JobNumber.Trim & sCertificate.CRNumber.Trim & sCertificate.UserID.Trim)
            With oCertificate
                ' The header stays in loading state until every child collection is filled, and is
                ' cleared only just before it is added to the list.
                .Loading = True
                .Key = sCertificate.JobNumber.Trim & sCertificate.CRNumber.Trim & sCertificate.UserID.Trim
                .JobNumber = sCertificate.JobNumber.Trim
                .CRNumber = sCertificate.CRNumber.Trim
                .UserID = sCertificate.UserID.Trim
                .ApplicationProductType = sCertificate.ApplicationProductType.Trim
                .EntryYear = sCertificate.EntryYear
                .GSPDonorCountry = sCertificate.GSPDonorCountry.Trim
                .PreferenceContentPercent = sCertificate.PreferenceContentPercent
                .CurrencyCode = sCertificate.CurrencyCode.Trim
                .CompleteIndicator = sCertificate.CompleteIndicator
                .TaskID = sCertificate.TaskID.Trim
                .TimeStamp = sCertificate.TimeStamp

                Dim iCert As ICertificateDetails = New CertificateDetailsDC
                ' Detail rows are requested with the header's trimmed values, not the raw values
                ' from the structure.
                Dim dsCert As DataSet = iCert.LoadRecords(.JobNumber, .CRNumber, .UserID)
                iCert = Nothing
                For Each drCert In dsCert.Tables(0).Rows
                    ' The detail key adds the sequence number to the header key, so sequence 4
                    ' under "J1C2U3" gives "J1C2U34".
                    Dim oCert As New CertificateDetails(Convert.ToString(drCert("Job_Number")).Trim & Convert.ToString(drCert("CR_Number")).Trim & Convert.ToString(drCert("User_ID")).Trim & Convert.ToInt32(drCert("Sequence_Number")).ToString)
                    With oCert
                        .Loading = True
                        .Key = Convert.ToString(drCert("Job_Number")).Trim & Convert.ToString(drCert("CR_Number")).Trim & Convert.ToString(drCert("User_ID")).Trim & Convert.ToInt32(drCert("Sequence_Number")).ToString
                        ' Unlike the key, the job, CR and user values stored on the detail are not
                        ' trimmed.
                        .JobNumber = Convert.ToString(drCert("Job_Number"))
                        .CRNumber = Convert.ToString(drCert("CR_Number"))
                        .UserID = Convert.ToString(drCert("User_ID"))
                        ' Null text columns become empty strings through Convert.ToString, but a
                        ' null sequence number or copy count makes Convert.ToInt32 throw, which
                        ' aborts the whole load.
                        .SequenceNumber = Convert.ToInt32(drCert("Sequence_Number"))
                        .CertificateType = Convert.ToString(drCert("Certificate_Type"))
                        .CopiesNumeric = Convert.ToInt32(drCert("Copies_Numeric"))
                        ' A null complete indicator counts as not complete.
                        If IsDBNull(drCert("Complete_Indicator")) = True Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = Convert.ToBoolean(drCert("Complete_Indicator"))
                        End If
                        .TaskID = Convert.ToString(drCert("Task_ID")).Trim
                        ' A null time stamp is replaced by CalnoRixConstant.MinDate rather than
                        ' left unset.
                        If IsDBNull(drCert("Time_Stamp")) = True Then
                            .TimeStamp = CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = Convert.ToDateTime(drCert("Time_Stamp"))
                        End If
                        ' Each detail leaves loading state before it is added to the header's
                        ' collection.
                        .Loading = False
                    End With
                    oCertificate.CertificateDetails.Add(oCert)
                    oCert = Nothing
                Next
                drCert = Nothing
                dsCert = Nothing
                'Add in the cert record that links the cert to the certificate document.
                'Find out what type of details we need: ADD or TRA:
                'ADD:
                Dim iCertOthers As ICertificateDetailsOthers = New CertificateDetailsOthersDC
                ' ADD rows are loaded first and TRA rows second, into the same collection, so
                ' every ADD row comes before every TRA row.
                Dim dsCertDetailsOthers As DataSet = iCertOthers.LoadRecords(.JobNumber, .CRNumber, .UserID, "ADD")
                iCertOthers = Nothing
                For Each drCertDetailsOthers In dsCertDetailsOthers.Tables(0).Rows
                    ' The details type is part of the key, so an ADD row and a TRA row with the
                    ' same sequence stay distinct, for example "J1C2U3ADD1" and "J1C2U3TRA1".
                    Dim oCertDetailsOthers As New CertificateDetailsOthers(Convert.ToString(drCertDetailsOthers("Job_Number")).Trim & Convert.ToString(drCertDetailsOthers("CR_Number")).Trim & Convert.ToString(drCertDetailsOthers("User_ID")).Trim & Convert.ToString(drCertDetailsOthers("Details_Type")).Trim & Convert.ToInt32(drCertDetailsOthers("Sequence_Number")).ToString)
                    With oCertDetailsOthers
                        .Loading = True
                        .Key = Convert.ToString(drCertDetailsOthers("Job_Number")).Trim & Convert.ToString(drCertDetailsOthers("CR_Number")).Trim & Convert.ToString(drCertDetailsOthers("User_ID")).Trim & Convert.ToString(drCertDetailsOthers("Details_Type")).Trim & Convert.ToInt32(drCertDetailsOthers("Sequence_Number")).ToString
                        .JobNumber = Convert.ToString(drCertDetailsOthers("Job_Number")).Trim
                        .CRNumber = Convert.ToString(drCertDetailsOthers("CR_Number")).Trim
                        .UserID = Convert.ToString(drCertDetailsOthers("User_ID")).Trim
                        .DetailsType = Convert.ToString(drCertDetailsOthers("Details_Type")).Trim
                        .SequenceNumber = Convert.ToInt32(drCertDetailsOthers("Sequence_Number"))
                        .DetailsItem = Convert.ToString(drCertDetailsOthers("Details_Item")).Trim
                        If IsDBNull(drCertDetailsOthers("Complete_Indicator")) = True Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = Convert.ToBoolean(drCertDetailsOthers("Complete_Indicator"))
                        End If
                        .TaskID = Convert.ToString(drCertDetailsOthers("Task_ID")).Trim
                        If IsDBNull(drCertDetailsOthers("Time_Stamp")) = True Then
                            .TimeStamp = CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = Convert.ToDateTime(drCertDetailsOthers("Time_Stamp"))
                        End If
                        .Loading = False
                    End With
                    oCertificate.CertificateDetailsOthers.Add(oCertDetailsOthers)
                    oCertDetailsOthers = Nothing
                Next
                drCertDetailsOthers = Nothing
                dsCertDetailsOthers = Nothing
                'TRA:
                iCertOthers = New CertificateDetailsOthersDC
                ' The same data-access call as the ADD pass, with only the type changed; the row
                ' mapping below repeats the ADD mapping and must be kept in step with it.
                dsCertDetailsOthers = iCertOthers.LoadRecords(.JobNumber, .CRNumber, .UserID, "TRA")
                iCertOthers = Nothing
                For Each drCertDetailsOthers In dsCertDetailsOthers.Tables(0).Rows
                    Dim oCertDetailsOthers As New CertificateDetailsOthers(Convert.ToString(drCertDetailsOthers("Job_Number")).Trim & Convert.ToString(drCertDetailsOthers("CR_Number")).Trim & Convert.ToString(drCertDetailsOthers("User_ID")).Trim & Convert.ToString(drCertDetailsOthers("Details_Type")).Trim & Convert.ToInt32(drCertDetailsOthers("Sequence_Number")).ToString)
                    With oCertDetailsOthers
                        .Loading = True
                        .Key = Convert.ToString(drCertDetailsOthers("Job_Number")).Trim & Convert.ToString(drCertDetailsOthers("CR_Number")).Trim & Convert.ToString(drCertDetailsOthers("User_ID")).Trim & Convert.ToString(drCertDetailsOthers("Details_Type")).Trim & Convert.ToInt32(drCertDetailsOthers("Sequence_Number")).ToString
                        .JobNumber = Convert.ToString(drCertDetailsOthers("Job_Number")).Trim
                        .CRNumber = Convert.ToString(drCertDetailsOthers("CR_Number")).Trim
                        .UserID = Convert.ToString(drCertDetailsOthers("User_ID")).Trim
                        .DetailsType = Convert.ToString(drCertDetailsOthers("Details_Type")).Trim
                        .SequenceNumber = Convert.ToInt32(drCertDetailsOthers("Sequence_Number"))
                        .DetailsItem = Convert.ToString(drCertDetailsOthers("Details_Item")).Trim
                        If IsDBNull(drCertDetailsOthers("Complete_Indicator")) = True Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = Convert.ToBoolean(drCertDetailsOthers("Complete_Indicator"))
                        End If
                        .TaskID = Convert.ToString(drCertDetailsOthers("Task_ID")).Trim
                        If IsDBNull(drCertDetailsOthers("Time_Stamp")) = True Then
                            .TimeStamp = CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = Convert.ToDateTime(drCertDetailsOthers("Time_Stamp"))
                        End If
                        .Loading = False
                    End With
                    oCertificate.CertificateDetailsOthers.Add(oCertDetailsOthers)
                    oCertDetailsOthers = Nothing
                Next
                'Release these variables
                drCertDetailsOthers = Nothing
                dsCertDetailsOthers = Nothing

                ' Loading is cleared only now, after both child collections are complete.
                .Loading = False
            End With
            ' Adding to the BindingList raises ListChanged, so bound controls see the certificate
            ' only once it is fully built.
            Me.Add(oCertificate)
            sCertificate = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' The list is cleared before loading, so if Load throws, the list is left empty rather
        ' than holding the old certificate.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Returning True lets BindingList.Find pass searches on to FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor is ignored, and the match runs over job, CR and user ID together.
    ''' For example, the key "j1c2u3" matches job "J1", CR "C2" and user "U3". The index of the
    ''' first match is returned, or -1 if none matches. A null key throws when ToLower is called on
    ''' it.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim iCount As Integer
            For iCount = 0 To Count - 1
                If Items(iCount).JobNumber.ToLower & Items(iCount).CRNumber.ToLower & Items(iCount).UserID.ToLower = CType(key, String).ToLower Then Return iCount
            Next iCount
            Return -1
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new Certificate filled from the first matching item, using the same key rule as
    ''' FindCore. If nothing matches, it returns a default-constructed Certificate instead of
    ''' Nothing, so callers cannot test for Nothing to detect a miss.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Certificate
        Dim returnItem As New Certificate
        Try
            For Each Certificate As Certificate In Me
                If String.Concat(Certificate.JobNumber.ToLower, Certificate.CRNumber.ToLower, Certificate.UserID.ToLower) = CType(key, String).ToLower Then
                    returnItem.JobNumber = Certificate.JobNumber.Trim
                    returnItem.CRNumber = Certificate.CRNumber.Trim
                    returnItem.UserID = Certificate.UserID.Trim
                    returnItem.ApplicationProductType = Certificate.ApplicationProductType.Trim
                    returnItem.EntryYear = Certificate.EntryYear
                    returnItem.GSPDonorCountry = Certificate.GSPDonorCountry.Trim
                    returnItem.PreferenceContentPercent = Certificate.PreferenceContentPercent
                    returnItem.CurrencyCode = Certificate.CurrencyCode.Trim
                    returnItem.CompleteIndicator = Certificate.CompleteIndicator
                    returnItem.TaskID = Certificate.TaskID.Trim
                    returnItem.TimeStamp = Certificate.TimeStamp
                    ' The detail collections are assigned from the matched item rather than
                    ' rebuilt.
                    returnItem.CertificateDetails = Certificate.CertificateDetails
                    returnItem.CertificateDetailsOthers = Certificate.CertificateDetailsOthers
                    ' Stops at the first match, so later items with the same key are never
                    ' returned.
                    Exit For
                End If
            Next Certificate
            Return returnItem
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

End Class
