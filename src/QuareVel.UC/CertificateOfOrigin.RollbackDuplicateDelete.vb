' Rolls back, duplicates under new keys, and deletes a certificate-of-origin record built from a
' TradeNet message, header, remarks, certificate details, transports, parties, supporting document
' references, items and a summary. Rollback passes the keys to LoadObject. DuplicateRecord writes
' a new job number, CR number and user ID onto each keyed part of the object graph. Delete sends
' the keys held on TradeNetMessage to a data-access object. DuplicateRecord rewrites
' TradeNetMessage along with the other parts, so a Delete called after it works on the new keys.
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports CalnoRix.Utilities

Partial Public Class CertificateOfOrigin
    Inherits TradEConnectUC.BusinessBase

#Region "Methods"
    ''' <summary>
    ''' Both overloads pass the job number, CR number and user ID to LoadObject; this one leaves the
    ''' message type to the three-argument form of LoadObject.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub
    ''' <summary>
    ''' Adds the message type as a fourth value passed to LoadObject.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
    ''' <summary>
    ''' Rekeys the record for a new job. CR number and user ID default to empty strings and are
    ''' written exactly as given, so leaving them out blanks those keys on every part it touches.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String, Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "") As CertificateOfOrigin
        Dim strDuplicateRecord As New CertificateOfOrigin

        'useful variables to use in loops
        Dim ctr As Integer = 0 'general counter
        ' c2 to c6 each index one level of nested item collections, while ctr indexes the
        ' top-level lists.
        Dim c2 As Integer = 0
        Dim c3 As Integer = 0
        Dim c4 As Integer = 0
        Dim c5 As Integer = 0
        Dim c6 As Integer = 0

        ' The returned object is this same instance, not a copy, so each key written below changes
        ' the caller's object, and the new instance created above is dropped.
        strDuplicateRecord = Me

        If strDuplicateRecord.TradeNetMessage IsNot Nothing Then
            strDuplicateRecord.TradeNetMessage.CRNumber = strCRNumber
            strDuplicateRecord.TradeNetMessage.UserID = strUserID
            strDuplicateRecord.TradeNetMessage.JobNumber = strJobNumber
            ' The message type is set to COODEC whatever it was before, both here and on the
            ' header.
            strDuplicateRecord.TradeNetMessage.MessageType = "COODEC"
        End If

        If strDuplicateRecord.Header IsNot Nothing Then
            strDuplicateRecord.Header.CRNumber = strCRNumber
            strDuplicateRecord.Header.UserID = strUserID
            strDuplicateRecord.Header.JobNumber = strJobNumber
            strDuplicateRecord.Header.MessageType = "COODEC"
            ' UCRDate and UCRSequence take the first eight and last four characters of the job
            ' number, so ABCDEFGH1234 gives ABCDEFGH and 1234. A job number shorter than 12
            ' characters makes the two overlap, and one shorter than 8 puts the whole string in
            ' both.
            strDuplicateRecord.Header.UCRDate = Left(strJobNumber, 8)
            strDuplicateRecord.Header.UCRSequence = Right(strJobNumber, 4)
            ' The job number also becomes the message reference.
            strDuplicateRecord.Header.MessageReference = strJobNumber
        End If

        If strDuplicateRecord.HeaderRemarks IsNot Nothing Then
            For ctr = 0 To strDuplicateRecord.HeaderRemarks.Count - 1
                strDuplicateRecord.HeaderRemarks(ctr).CRNumber = strCRNumber
                strDuplicateRecord.HeaderRemarks(ctr).UserID = strUserID
                strDuplicateRecord.HeaderRemarks(ctr).JobNumber = strJobNumber
            Next
        End If

        If strDuplicateRecord.Certificate IsNot Nothing Then
            ' The certificate and its two detail lists are rekeyed only when all three existing
            ' keys are non-empty. Len of Nothing is 0, so a certificate whose keys were never set
            ' keeps them blank. And, unlike AndAlso, evaluates all three tests.
            If Len(strDuplicateRecord.Certificate.JobNumber) <> 0 And Len(strDuplicateRecord.Certificate.CRNumber) <> 0 And Len(strDuplicateRecord.Certificate.UserID) <> 0 Then
                strDuplicateRecord.Certificate.CRNumber = strCRNumber
                strDuplicateRecord.Certificate.UserID = strUserID
                strDuplicateRecord.Certificate.JobNumber = strJobNumber
                If strDuplicateRecord.Certificate.CertificateDetails IsNot Nothing Then
                    For ctr = 0 To strDuplicateRecord.Certificate.CertificateDetails.Count - 1
                        strDuplicateRecord.Certificate.CertificateDetails(ctr).CRNumber = strCRNumber
                        strDuplicateRecord.Certificate.CertificateDetails(ctr).UserID = strUserID
                        strDuplicateRecord.Certificate.CertificateDetails(ctr).JobNumber = strJobNumber
                    Next
                End If
                If strDuplicateRecord.Certificate.CertificateDetailsOthers IsNot Nothing Then
                    For ctr = 0 To strDuplicateRecord.Certificate.CertificateDetailsOthers.Count - 1
                        strDuplicateRecord.Certificate.CertificateDetailsOthers(ctr).CRNumber = strCRNumber
                        strDuplicateRecord.Certificate.CertificateDetailsOthers(ctr).UserID = strUserID
                        strDuplicateRecord.Certificate.CertificateDetailsOthers(ctr).JobNumber = strJobNumber
                    Next
                End If

            End If
        End If

        If strDuplicateRecord.Transports IsNot Nothing Then
            For ctr = 0 To strDuplicateRecord.Transports.Count - 1
                strDuplicateRecord.Transports(ctr).CRNumber = strCRNumber
                strDuplicateRecord.Transports(ctr).UserID = strUserID
                strDuplicateRecord.Transports(ctr).JobNumber = strJobNumber
            Next
        End If

        If strDuplicateRecord.Parties IsNot Nothing Then
            For ctr = 0 To strDuplicateRecord.Parties.Count - 1
                strDuplicateRecord.Parties(ctr).CRNumber = strCRNumber
                strDuplicateRecord.Parties(ctr).UserID = strUserID
                strDuplicateRecord.Parties(ctr).JobNumber = strJobNumber
            Next
        End If

        If strDuplicateRecord.SupportingDocRefs IsNot Nothing Then
            For ctr = 0 To strDuplicateRecord.SupportingDocRefs.Count - 1
                strDuplicateRecord.SupportingDocRefs(ctr).CRNumber = strCRNumber
                strDuplicateRecord.SupportingDocRefs(ctr).UserID = strUserID
                strDuplicateRecord.SupportingDocRefs(ctr).JobNumber = strJobNumber
            Next
        End If

        If strDuplicateRecord.Items IsNot Nothing Then
            For ctr = 0 To strDuplicateRecord.Items.Count - 1
                strDuplicateRecord.Items(ctr).CRNumber = strCRNumber
                strDuplicateRecord.Items(ctr).UserID = strUserID
                strDuplicateRecord.Items(ctr).JobNumber = strJobNumber
                ' The top-level lists are checked for Nothing, but the nested item collections are
                ' read without a check, so each item must have them set, even if they are empty.
                For c2 = 0 To strDuplicateRecord.Items(ctr).ItemDescriptions.Count - 1
                    strDuplicateRecord.Items(ctr).ItemDescriptions(c2).CRNumber = strCRNumber
                    strDuplicateRecord.Items(ctr).ItemDescriptions(c2).UserID = strUserID
                    strDuplicateRecord.Items(ctr).ItemDescriptions(c2).JobNumber = strJobNumber
                Next
                For c3 = 0 To strDuplicateRecord.Items(ctr).ItemMarksAndNumbers.Count - 1
                    strDuplicateRecord.Items(ctr).ItemMarksAndNumbers(c3).CRNumber = strCRNumber
                    strDuplicateRecord.Items(ctr).ItemMarksAndNumbers(c3).UserID = strUserID
                    strDuplicateRecord.Items(ctr).ItemMarksAndNumbers(c3).JobNumber = strJobNumber
                Next
                For c4 = 0 To strDuplicateRecord.Items(ctr).ItemCASCProducts.Count - 1
                    strDuplicateRecord.Items(ctr).ItemCASCProducts(c4).CRNumber = strCRNumber
                    strDuplicateRecord.Items(ctr).ItemCASCProducts(c4).UserID = strUserID
                    strDuplicateRecord.Items(ctr).ItemCASCProducts(c4).JobNumber = strJobNumber
                    ' CASC product additionals sit one level deeper, under each CASC product, and
                    ' get the same three keys.
                    For c5 = 0 To strDuplicateRecord.Items(ctr).ItemCASCProducts(c4).ItemCASCProductAdditionals.Count - 1
                        strDuplicateRecord.Items(ctr).ItemCASCProducts(c4).ItemCASCProductAdditionals(c5).CRNumber = strCRNumber
                        strDuplicateRecord.Items(ctr).ItemCASCProducts(c4).ItemCASCProductAdditionals(c5).UserID = strUserID
                        strDuplicateRecord.Items(ctr).ItemCASCProducts(c4).ItemCASCProductAdditionals(c5).JobNumber = strJobNumber
                    Next
                Next
                ' The item certificate is optional per item and is checked before use.
                If strDuplicateRecord.Items(ctr).ItemCertificate IsNot Nothing Then
                    strDuplicateRecord.Items(ctr).ItemCertificate.CRNumber = strCRNumber
                    strDuplicateRecord.Items(ctr).ItemCertificate.UserID = strUserID
                    strDuplicateRecord.Items(ctr).ItemCertificate.JobNumber = strJobNumber
                    ' The item certificate has its own description list, separate from the item's
                    ' ItemDescriptions.
                    For c6 = 0 To strDuplicateRecord.Items(ctr).ItemCertificate.ItemDescriptions.Count - 1
                        strDuplicateRecord.Items(ctr).ItemCertificate.ItemDescriptions(c6).CRNumber = strCRNumber
                        strDuplicateRecord.Items(ctr).ItemCertificate.ItemDescriptions(c6).UserID = strUserID
                        strDuplicateRecord.Items(ctr).ItemCertificate.ItemDescriptions(c6).JobNumber = strJobNumber
                    Next
                End If
            Next
        End If

        If strDuplicateRecord.Summary IsNot Nothing Then
            strDuplicateRecord.Summary.CRNumber = strCRNumber
            strDuplicateRecord.Summary.UserID = strUserID
            strDuplicateRecord.Summary.JobNumber = strJobNumber
        End If

        Return strDuplicateRecord
    End Function

#Region "Delete"
    ''' <summary>
    ''' Removes the stored record using only the four keys on TradeNetMessage, so after
    ''' DuplicateRecord the new keys are used. If TradeNetMessage is Nothing, reading the keys
    ''' throws before the data-access call is made.
    ''' </summary>
    Public Sub Delete()
        Try
            ' The data-access object is created fresh for each delete and used only through the
            ' ICertificateOfOrigin interface.
            Dim dc As QuareVel.Shared.Interfaces.ICertificateOfOrigin = New QuareVel.DC.CertificateOfOriginDC

            dc.Delete(Me.TradeNetMessage.JobNumber, Me.TradeNetMessage.CRNumber, Me.TradeNetMessage.UserID, Me.TradeNetMessage.MessageType)
            dc = Nothing
        Catch ex As Exception
            ' Any failure, from reading the keys or from the data-access call, goes back to the
            ' caller.
            Throw ex
        End Try
    End Sub
#End Region

#End Region

End Class
