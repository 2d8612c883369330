' Builds a list of Certificate objects from the data components. Load reads one certificate header
' through DC.CertificateDC. It then reads its detail rows and its "ADD" and "TRA" other-details
' rows as datasets, turns each row into a child object with Loading set so that setters skip
' validation, and attaches the children to the certificate. Refresh empties the list and reloads
' it. FindCore and GetItem locate entries by comparing the lowercased concatenation of job number,
' CR number and user ID with a lowercased key.
Option Strict Off
Option Explicit On

Public Class Certificates
    Inherits Generic.List(Of Certificate)
#Region " Constructors "
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
            Optional ByVal blnLoad As Boolean = True)

        ' Passing blnLoad as False leaves the list empty, so the caller can fill it or call
        ' Refresh later.
        MyBase.New()

        'Load the collection if requested
        If blnLoad = True Then Load(strJobNumber, strCRNumber, strUserID)

    End Sub
#End Region

#Region " Methods "

    ''' <summary>
    ''' Each call reads exactly one header structure and appends one Certificate. Any exception from
    ''' a data component or a conversion propagates out of Load, and in that case nothing is added
    ''' to the list.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objDC As QuareVel.Shared.Interfaces.ICertificate
        Dim sCertificate As QuareVel.Shared.Structures.structCertificate
        Dim rowCertificateDetails, rowCertificateDetailsOthers As DataRow
        Dim datCertificateDetails, datCertificateDetailsOthers As DataSet
        Dim objCertificate As Certificate
        Dim objCertificateDetailsDC As QuareVel.Shared.Interfaces.ICertificateDetails
        Dim objCertificateDetailsOthersDC As QuareVel.Shared.Interfaces.ICertificateDetailsOthers
        Dim objCertificateDetails As CertificateDetails
        Dim objCertificateDetailsOthers, objCertificateDetailsOthersTra As CertificateDetailsOthers
        Dim objError As Exception

        Try
            objDC = New DC.CertificateDC
            sCertificate = objDC.Load(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing

            ' The key joins the trimmed parts without separators, e.g. job "J1 ", CR "CR9" and
            ' user "U1" give "J1CR9U1".
            objCertificate = New Certificate(sCertificate.JobNumber.Trim & _
                                             sCertificate.CRNumber.Trim & _
                                             sCertificate.UserID.Trim)
            With objCertificate
                ' Loading stays True on the parent until all child collections are filled, so none
                ' of the assignments below trigger its property validation.
                .Loading = True 'Suppress validation until load complete
                .Key = sCertificate.JobNumber.Trim & _
                       sCertificate.CRNumber.Trim & _
                       sCertificate.UserID.Trim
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

                'load CertificateDetails collection for CertificateDetails
                objCertificateDetailsDC = New DC.CertificateDetailsDC()
                ' Only the first table of the returned dataset is read. An empty table leaves
                ' CertificateDetails with no entries.
                datCertificateDetails = objCertificateDetailsDC.LoadRecords(.JobNumber, .CRNumber, .UserID)
                objCertificateDetailsDC = Nothing

                For Each rowCertificateDetails In datCertificateDetails.Tables(0).Rows
                    ' Detail keys add the sequence number, e.g. "J1" & "CR9" & "U1" & 2 gives
                    ' "J1CR9U12".
                    objCertificateDetails = New CertificateDetails(CStr(rowCertificateDetails.Item("Job_Number")).Trim & _
                                        CStr(rowCertificateDetails.Item("CR_Number")).Trim & _
                                        CStr(rowCertificateDetails.Item("User_ID")).Trim & _
                                        CInt(rowCertificateDetails.Item("Sequence_Number")).ToString)
                    With objCertificateDetails
                        .Loading = True 'Suppress validation until load complete
                        .Key = CStr(rowCertificateDetails.Item("Job_Number")).Trim & _
                                        CStr(rowCertificateDetails.Item("CR_Number")).Trim & _
                                        CStr(rowCertificateDetails.Item("User_ID")).Trim & _
                                        CInt(rowCertificateDetails.Item("Sequence_Number")).ToString
                        ' Unlike the key and the header fields, these three values and the
                        ' certificate type are stored without trimming, so padding from the row
                        ' stays in the properties.
                        .JobNumber = CStr(rowCertificateDetails.Item("Job_Number"))
                        .CRNumber = CStr(rowCertificateDetails.Item("CR_Number"))
                        .UserID = CStr(rowCertificateDetails.Item("User_ID"))
                        .SequenceNumber = CInt(rowCertificateDetails.Item("Sequence_Number"))
                        .CertificateType = CStr(rowCertificateDetails.Item("Certificate_Type"))
                        .CopiesNumeric = CInt(rowCertificateDetails.Item("Copies_Numeric"))
                        ' A null Complete_Indicator loads as False, and a null Time_Stamp loads as
                        ' CalnoRixConstant.MinDate.
                        If IsDBNull(rowCertificateDetails.Item("Complete_Indicator")) Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = CBool(rowCertificateDetails.Item("Complete_Indicator"))
                        End If
                        ' Only Complete_Indicator and Time_Stamp are checked for DBNull. A DBNull
                        ' in any other column makes CStr or CInt throw an InvalidCastException,
                        ' which ends the whole Load.
                        .TaskID = CStr(rowCertificateDetails.Item("Task_ID")).Trim
                        If IsDBNull(rowCertificateDetails.Item("Time_Stamp")) Then
                            .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = CDate(rowCertificateDetails.Item("Time_Stamp"))
                        End If
                        .Loading = False
                    End With
                    .CertificateDetails.Add(objCertificateDetails)
                    objCertificateDetails = Nothing
                Next
                rowCertificateDetails = Nothing
                datCertificateDetails = Nothing

                'load CertificateDetailsOthers collection - Additional Details
                objCertificateDetailsOthersDC = New DC.CertificateDetailsOthersDC()
                ' The same loading steps run twice, once with the details type "ADD" and once with
                ' "TRA". Both result sets go into the one CertificateDetailsOthers collection.
                datCertificateDetailsOthers = objCertificateDetailsOthersDC.LoadRecords(.JobNumber, .CRNumber, .UserID, _
                                                                            "ADD")
                objCertificateDetailsOthersDC = Nothing

                For Each rowCertificateDetailsOthers In datCertificateDetailsOthers.Tables(0).Rows
                    ' Including Details_Type in the key keeps rows with the same sequence number
                    ' distinct, e.g. "J1CR9U1ADD1" versus "J1CR9U1TRA1".
                    objCertificateDetailsOthers = New CertificateDetailsOthers( _
                        CStr(rowCertificateDetailsOthers.Item("Job_Number")).Trim & _
                        CStr(rowCertificateDetailsOthers.Item("CR_Number")).Trim & _
                        CStr(rowCertificateDetailsOthers.Item("User_ID")).Trim & _
                        CStr(rowCertificateDetailsOthers.Item("Details_Type")).Trim & _
                        CInt(rowCertificateDetailsOthers.Item("Sequence_Number")).ToString)
                    With objCertificateDetailsOthers
                        .Loading = True 'Suppress validation until load complete
                        .Key = CStr(rowCertificateDetailsOthers.Item("Job_Number")).Trim & _
                               CStr(rowCertificateDetailsOthers.Item("CR_Number")).Trim & _
                               CStr(rowCertificateDetailsOthers.Item("User_ID")).Trim & _
                               CStr(rowCertificateDetailsOthers.Item("Details_Type")).Trim & _
                               CInt(rowCertificateDetailsOthers.Item("Sequence_Number")).ToString
                        .JobNumber = CStr(rowCertificateDetailsOthers.Item("Job_Number")).Trim
                        .CRNumber = CStr(rowCertificateDetailsOthers.Item("CR_Number")).Trim
                        .UserID = CStr(rowCertificateDetailsOthers.Item("User_ID")).Trim
                        .DetailsType = CStr(rowCertificateDetailsOthers.Item("Details_Type")).Trim
                        .SequenceNumber = CInt(rowCertificateDetailsOthers.Item("Sequence_Number"))
                        .DetailsItem = CStr(rowCertificateDetailsOthers.Item("Details_Item")).Trim
                        If IsDBNull(rowCertificateDetailsOthers.Item("Complete_Indicator")) Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = CBool(rowCertificateDetailsOthers.Item("Complete_Indicator"))
                        End If
                        .TaskID = CStr(rowCertificateDetailsOthers.Item("Task_ID")).Trim
                        If IsDBNull(rowCertificateDetailsOthers.Item("Time_Stamp")) Then
                            .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = CDate(rowCertificateDetailsOthers.Item("Time_Stamp"))
                        End If
                        .Loading = False
                    End With
                    .CertificateDetailsOthers.Add(objCertificateDetailsOthers)
                    objCertificateDetailsOthers = Nothing
                Next
                rowCertificateDetailsOthers = Nothing
                datCertificateDetailsOthers = Nothing

                'load CertificateDetailsOthers collection - Transhipment Details
                objCertificateDetailsOthersDC = New DC.CertificateDetailsOthersDC()
                ' Rows of this second type are appended after the "ADD" rows, so the collection
                ' lists all "ADD" entries first.
                datCertificateDetailsOthers = objCertificateDetailsOthersDC.LoadRecords(.JobNumber, .CRNumber, .UserID, _
                                                                            "TRA")
                objCertificateDetailsOthersDC = Nothing

                For Each rowCertificateDetailsOthers In datCertificateDetailsOthers.Tables(0).Rows
                    objCertificateDetailsOthersTra = New CertificateDetailsOthers( _
                            CStr(rowCertificateDetailsOthers.Item("Job_Number")).Trim & _
                            CStr(rowCertificateDetailsOthers.Item("CR_Number")).Trim & _
                            CStr(rowCertificateDetailsOthers.Item("User_ID")).Trim & _
                            CStr(rowCertificateDetailsOthers.Item("Details_Type")).Trim & _
                            CInt(rowCertificateDetailsOthers.Item("Sequence_Number")).ToString)
                    With objCertificateDetailsOthersTra
                        .Loading = True 'Suppress validation until load complete
                        .Key = CStr(rowCertificateDetailsOthers.Item("Job_Number")).Trim & _
                               CStr(rowCertificateDetailsOthers.Item("CR_Number")).Trim & _
                               CStr(rowCertificateDetailsOthers.Item("User_ID")).Trim & _
                               CStr(rowCertificateDetailsOthers.Item("Details_Type")).Trim & _
                               CInt(rowCertificateDetailsOthers.Item("Sequence_Number")).ToString
                        .JobNumber = CStr(rowCertificateDetailsOthers.Item("Job_Number")).Trim
                        .CRNumber = CStr(rowCertificateDetailsOthers.Item("CR_Number")).Trim
                        .UserID = CStr(rowCertificateDetailsOthers.Item("User_ID")).Trim
                        .DetailsType = CStr(rowCertificateDetailsOthers.Item("Details_Type")).Trim
                        .SequenceNumber = CInt(rowCertificateDetailsOthers.Item("Sequence_Number"))
                        .DetailsItem = CStr(rowCertificateDetailsOthers.Item("Details_Item")).Trim
                        If IsDBNull(rowCertificateDetailsOthers.Item("Complete_Indicator")) Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = CBool(rowCertificateDetailsOthers.Item("Complete_Indicator"))
                        End If
                        .TaskID = CStr(rowCertificateDetailsOthers.Item("Task_ID")).Trim
                        If IsDBNull(rowCertificateDetailsOthers.Item("Time_Stamp")) Then
                            .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = CDate(rowCertificateDetailsOthers.Item("Time_Stamp"))
                        End If
                        .Loading = False
                    End With
                    .CertificateDetailsOthers.Add(objCertificateDetailsOthersTra)
                    objCertificateDetailsOthersTra = Nothing
                Next
                rowCertificateDetailsOthers = Nothing
                datCertificateDetailsOthers = Nothing

                ' Clearing Loading here does not run the validation that was skipped during
                ' assignment. It only lets later property changes validate.
                .Loading = False
            End With
            ' Adds the fully built certificate only after every child collection has loaded, so a
            ' failure part-way leaves the list unchanged.
            Add(objCertificate)
            sCertificate = Nothing

        Catch objError
            Throw (objError)
        End Try


    End Sub


    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' The list is cleared before loading. If Load then throws, the list stays empty instead of
        ' keeping the old entry.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    Protected Overloads ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            'Allow use of Find method
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Scans the list from the start and returns the index of the first match, or -1. The prop
    ''' argument is ignored, and the key is cast to String, so a key of any other type makes the
    ''' cast throw.
    ''' </summary>
    Protected Overloads Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                            ByVal key As Object) As Integer
        Dim i As Integer
        Dim objError As Exception

        Try

            For i = 0 To Count - 1
                ' Parts are joined and lowercased without trimming. Key "j1cr9u1" matches
                ' JobNumber "J1", CRNumber "CR9" and UserID "U1", and it also matches any other
                ' split of the same characters, such as "J1C", "R9" and "U1".
                If CType( _
                    Item(i).JobNumber.ToLower _
                    & Item(i).CRNumber.ToLower _
                    & Item(i).UserID.ToLower _
                    , String) = _
                    CType(key, String).ToLower Then
                    Return i
                End If
            Next

            Return -1

        Catch objError
            Throw (objError)
        End Try

    End Function

    Public Function GetItem(ByVal key As Object) As Certificate
        Dim objCertificate As Certificate
        Dim objError As Exception
        ' Created before the search, so it is the return value even when no entry matches. Callers
        ' get a default Certificate rather than Nothing.
        Dim objNewCertificate As New Certificate

        Try
            ' gets the instance of the object based on the search collection (an arraylist of valueobjects)
            For Each objCertificate In Me

                ' Entries that are Nothing are skipped instead of raising an exception in the
                ' comparison.
                If objCertificate IsNot Nothing Then
                    If CType( _
                    objCertificate.JobNumber.ToLower _
                    & objCertificate.CRNumber.ToLower _
                    & objCertificate.UserID.ToLower _
                    , String) = _
                    CType(key, String).ToLower Then

                        ' Scalar values are assigned to a separate Certificate, trimmed where they
                        ' are strings. Changing a scalar property on the returned object leaves
                        ' the list entry as it is. The two child collections are assigned from the
                        ' matched entry.
                        With objNewCertificate
                            .JobNumber = objCertificate.JobNumber.Trim
                            .CRNumber = objCertificate.CRNumber.Trim
                            .UserID = objCertificate.UserID.Trim
                            .ApplicationProductType = objCertificate.ApplicationProductType.Trim
                            .EntryYear = objCertificate.EntryYear
                            .GSPDonorCountry = objCertificate.GSPDonorCountry.Trim
                            .PreferenceContentPercent = objCertificate.PreferenceContentPercent
                            .CurrencyCode = objCertificate.CurrencyCode.Trim
                            .CompleteIndicator = objCertificate.CompleteIndicator
                            .TaskID = objCertificate.TaskID.Trim
                            .TimeStamp = objCertificate.TimeStamp
                            .CertificateDetails = objCertificate.CertificateDetails
                            .CertificateDetailsOthers = objCertificate.CertificateDetailsOthers
                        End With

                        Exit For
                    End If
                End If

            Next
            ' Only the first match is copied because of Exit For. With no match, the returned
            ' Certificate carries only the values its parameterless constructor sets.
            Return objNewCertificate

        Catch objError
            Throw (objError)
        End Try
    End Function

#End Region

End Class
