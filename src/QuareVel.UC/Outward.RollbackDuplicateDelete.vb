' Adds three operations to Outward. Rollback refills the object from the result store through
' LoadObject. DuplicateRecord stamps the whole loaded message tree with a new job number, CR
' number and user ID. Delete removes the stored message named by the TradeNetMessage keys through
' the OutwardDC data component. DuplicateRecord edits the current instance and returns it, so a
' caller that wants an unchanged original should reload it with Rollback afterwards. Delete reads
' its keys from TradeNetMessage, so that part must be populated first.
Imports QuareVel.Shared.Interfaces

Partial Public Class Outward
    Inherits TradEConnectUC.BusinessBase

#Region "Rollback"
    ''' <summary>
    ''' Passes the keys straight to LoadObject, which replaces the in-memory state of this object.
    ''' Any unsaved edits are lost.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        '-- Populates current object with message from result store.
        LoadObject(strJobNumber, strCRNumber, strUserID)

    End Sub
    ''' <summary>
    ''' Same as the overload above, but also passes the message type so LoadObject can use its
    ''' matching overload.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        '-- Populates current object with message from result store.
        LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)

    End Sub
#End Region

#Region "Duplicate record"
    ''' <summary>
    ''' Stamps every part of the message with the given keys and returns the result. When the
    ''' optional arguments are left out, every CRNumber and UserID in the tree becomes an empty
    ''' string. The job number is required because the header derives further fields from it.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String, Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "") As Outward


        Dim objOutward As New Outward
        ' The new instance created on the line above is discarded here. The returned object is
        ' this same instance, so all the stamping below changes the caller's object too.
        objOutward = Me
        ' These counters are reused across the loops below. Only the nested loops need separate
        ' variables.
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim z As Integer = 0

        '<TradeNetMessage>
        If Not objOutward.TradeNetMessage Is Nothing Then
            objOutward.TradeNetMessage.CRNumber = strCRNumber
            objOutward.TradeNetMessage.UserID = strUserID
            objOutward.TradeNetMessage.JobNumber = strJobNumber
            ' The message type is always set to "OUTDEC", whatever the message type was before.
            objOutward.TradeNetMessage.MessageType = "OUTDEC"
        End If

        '<Header>

        If Not objOutward.Header Is Nothing Then

            objOutward.Header.CRNumber = strCRNumber
            objOutward.Header.UserID = strUserID
            objOutward.Header.JobNumber = strJobNumber
            objOutward.Header.MessageType = "OUTDEC"
            ' UCRDate takes the first 8 characters of the job number and UCRSequence takes the
            ' last 4. For example, "ABCDEFGH1234" gives "ABCDEFGH" and "1234". With a shorter job
            ' number, Left and Right return the whole string, so the two values can overlap. An
            ' empty job number gives empty strings for both.
            objOutward.Header.UCRDate = Left(strJobNumber, 8)
            objOutward.Header.UCRSequence = Right(strJobNumber, 4)
            ' The message reference becomes the full job number, so it always matches the
            ' JobNumber key.
            objOutward.Header.MessageReference = strJobNumber
        End If

        ' Remarks, like the other collections below, carry only the three key fields and no
        ' message type.
        If Not objOutward.HeaderRemarks Is Nothing Then
            For i = 0 To objOutward.HeaderRemarks.Count - 1
                objOutward.HeaderRemarks(i).CRNumber = strCRNumber
                objOutward.HeaderRemarks(i).UserID = strUserID
                objOutward.HeaderRemarks(i).JobNumber = strJobNumber

            Next
        End If
        '<HeaderCustomsProcedureCodes>
        If Not objOutward.HeaderCustomsProcedureCodes Is Nothing Then
            ' Each procedure code is stamped along with its nested processing codes, so the child
            ' rows keep the same keys as their parent.
            For i = 0 To objOutward.HeaderCustomsProcedureCodes.Count - 1
                objOutward.HeaderCustomsProcedureCodes(i).CRNumber = strCRNumber
                objOutward.HeaderCustomsProcedureCodes(i).UserID = strUserID
                objOutward.HeaderCustomsProcedureCodes(i).JobNumber = strJobNumber

                For j = 0 To objOutward.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes.Count - 1
                    objOutward.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).CRNumber = strCRNumber
                    objOutward.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).UserID = strUserID
                    objOutward.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).JobNumber = strJobNumber
                Next
            Next
        End If

        ' <Certicate>
        If Not objOutward.Certificate Is Nothing Then

            objOutward.Certificate.CRNumber = strCRNumber
            objOutward.Certificate.UserID = strUserID
            objOutward.Certificate.JobNumber = strJobNumber

            ' The certificate's detail lists are stamped only when the certificate itself exists.
            If Not objOutward.Certificate.CertificateDetails Is Nothing Then
                For i = 0 To objOutward.Certificate.CertificateDetails.Count - 1
                    objOutward.Certificate.CertificateDetails(i).CRNumber = strCRNumber
                    objOutward.Certificate.CertificateDetails(i).UserID = strUserID
                    objOutward.Certificate.CertificateDetails(i).JobNumber = strJobNumber

                Next
            End If

            If Not objOutward.Certificate.CertificateDetailsOthers Is Nothing Then
                For i = 0 To objOutward.Certificate.CertificateDetailsOthers.Count - 1
                    objOutward.Certificate.CertificateDetailsOthers(i).CRNumber = strCRNumber
                    objOutward.Certificate.CertificateDetailsOthers(i).UserID = strUserID
                    objOutward.Certificate.CertificateDetailsOthers(i).JobNumber = strJobNumber

                Next
            End If
        End If
        '<Cargo>
        If Not objOutward.Cargo Is Nothing Then
            objOutward.Cargo.CRNumber = strCRNumber
            objOutward.Cargo.UserID = strUserID
            objOutward.Cargo.JobNumber = strJobNumber

            ' The packing type is remapped when a record is duplicated. Codes "1", "2" and "4"
            ' become "5", "3" becomes "9", and any other value, including an empty one, is kept.
            Select Case objOutward.Cargo.CargoPackingType
                Case "1", "2", "4"
                    objOutward.Cargo.CargoPackingType = "5"

                Case "3"
                    objOutward.Cargo.CargoPackingType = "9"

                Case Else
            End Select

        End If

        '<CargoTransportEquipments>


        If Not objOutward.CargoTransportEquipments Is Nothing Then
            ' Transport equipment, transports, parties, licences and supporting document
            ' references are stamped the same way, one flat loop each.
            For i = 0 To objOutward.CargoTransportEquipments.Count - 1
                objOutward.CargoTransportEquipments(i).CRNumber = strCRNumber
                objOutward.CargoTransportEquipments(i).UserID = strUserID
                objOutward.CargoTransportEquipments(i).JobNumber = strJobNumber
            Next
        End If


        '<Transports>
        If Not objOutward.Transports Is Nothing Then
            For i = 0 To objOutward.Transports.Count - 1
                objOutward.Transports(i).CRNumber = strCRNumber
                objOutward.Transports(i).UserID = strUserID
                objOutward.Transports(i).JobNumber = strJobNumber
            Next
        End If
        '<Parties>
        If Not objOutward.Parties Is Nothing Then
            For i = 0 To objOutward.Parties.Count - 1
                objOutward.Parties(i).CRNumber = strCRNumber
                objOutward.Parties(i).UserID = strUserID
                objOutward.Parties(i).JobNumber = strJobNumber

            Next
        End If
        '<Licences>
        If Not objOutward.Licences Is Nothing Then
            For i = 0 To objOutward.Licences.Count - 1
                objOutward.Licences(i).CRNumber = strCRNumber
                objOutward.Licences(i).UserID = strUserID
                objOutward.Licences(i).JobNumber = strJobNumber

            Next
        End If
        '<SupportingDocRefs>
        If Not objOutward.SupportingDocRefs Is Nothing Then
            For i = 0 To objOutward.SupportingDocRefs.Count - 1
                objOutward.SupportingDocRefs(i).CRNumber = strCRNumber
                objOutward.SupportingDocRefs(i).UserID = strUserID
                objOutward.SupportingDocRefs(i).JobNumber = strJobNumber


            Next
        End If
        '<Items>
        If Not objOutward.Items Is Nothing Then
            ' For each item, the loop also stamps its descriptions, marks and numbers, and CASC
            ' products. Each CASC product's additionals are stamped as well, so keys are set at
            ' every nesting level.
            For i = 0 To objOutward.Items.Count - 1
                objOutward.Items(i).CRNumber = strCRNumber
                objOutward.Items(i).UserID = strUserID
                objOutward.Items(i).JobNumber = strJobNumber

                For j = 0 To objOutward.Items(i).ItemDescriptions.Count - 1
                    objOutward.Items(i).ItemDescriptions(j).CRNumber = strCRNumber
                    objOutward.Items(i).ItemDescriptions(j).UserID = strUserID
                    objOutward.Items(i).ItemDescriptions(j).JobNumber = strJobNumber
                Next

                For k = 0 To objOutward.Items(i).ItemMarksAndNumbers.Count - 1
                    objOutward.Items(i).ItemMarksAndNumbers(k).CRNumber = strCRNumber
                    objOutward.Items(i).ItemMarksAndNumbers(k).UserID = strUserID
                    objOutward.Items(i).ItemMarksAndNumbers(k).JobNumber = strJobNumber
                Next

                For x = 0 To objOutward.Items(i).ItemCASCProducts.Count - 1
                    objOutward.Items(i).ItemCASCProducts(x).CRNumber = strCRNumber
                    objOutward.Items(i).ItemCASCProducts(x).UserID = strUserID
                    objOutward.Items(i).ItemCASCProducts(x).JobNumber = strJobNumber

                    For y = 0 To objOutward.Items(i).ItemCASCProducts(x).ItemCASCProductAdditionals.Count - 1
                        objOutward.Items(i).ItemCASCProducts(x).ItemCASCProductAdditionals(y).CRNumber = strCRNumber
                        objOutward.Items(i).ItemCASCProducts(x).ItemCASCProductAdditionals(y).UserID = strUserID
                        objOutward.Items(i).ItemCASCProducts(x).ItemCASCProductAdditionals(y).JobNumber = strJobNumber
                    Next

                Next


                ' The item certificate is optional per item, and its descriptions are stamped only
                ' when it is present.
                If Not objOutward.Items(i).ItemCertificate Is Nothing Then
                    objOutward.Items(i).ItemCertificate.CRNumber = strCRNumber
                    objOutward.Items(i).ItemCertificate.UserID = strUserID
                    objOutward.Items(i).ItemCertificate.JobNumber = strJobNumber

                    For z = 0 To objOutward.Items(i).ItemCertificate.ItemDescriptions.Count - 1
                        objOutward.Items(i).ItemCertificate.ItemDescriptions(z).CRNumber = strCRNumber
                        objOutward.Items(i).ItemCertificate.ItemDescriptions(z).UserID = strUserID
                        objOutward.Items(i).ItemCertificate.ItemDescriptions(z).JobNumber = strJobNumber
                    Next

                End If

            Next
        End If
        '<Summary>
        If Not objOutward.Summary Is Nothing Then
            ' The summary is a single object, so it is stamped once rather than in a loop.
            objOutward.Summary.CRNumber = strCRNumber
            objOutward.Summary.UserID = strUserID
            objOutward.Summary.JobNumber = strJobNumber
        End If


        ' Returns the same instance that was stamped above.
        Return objOutward

    End Function
#End Region

    ''' <summary>
    ''' Deletes the stored record identified by the four TradeNetMessage keys. If TradeNetMessage is
    ''' Nothing, the resulting exception is caught and thrown again to the caller.
    ''' </summary>
    Public Sub Delete()

        Try
            Dim objOutwardDC As IOutward = New DC.OutwardDC()
            ' Passing the message type as well as the three keys means only the stored message of
            ' that type is named for deletion.
            objOutwardDC.Delete(Me.TradeNetMessage.JobNumber, Me.TradeNetMessage.CRNumber, Me.TradeNetMessage.UserID, Me.TradeNetMessage.MessageType)
            ' Releases the data component reference once the call has returned.
            objOutwardDC = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
