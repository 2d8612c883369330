' Gives a transhipment movement three operations: reload by keys, re-key for copying, and delete
' through the data component. DuplicateRecord walks every loaded section and nested child
' collection, stamping each with the new job number, CR number and user ID. It sets the message
' type to "TNPDEC" on the message and header and rewrites some cargo packing codes. Delete reads
' its keys from TradeNetMessage, so that section must be populated first.
Imports System.Windows.Forms
Partial Public Class TranshipmentMovement
    Inherits TradEConnectUC.BusinessBase

#Region "Functions"
    ''' <summary>
    ''' Reloads this object through LoadObject, passing the same three keys unchanged.
    ''' </summary>
    Overloads Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Me.LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub
    ''' <summary>
    ''' Same as the three-key form, but also passes the message type on to LoadObject.
    ''' </summary>
    Overloads Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
    ''' <summary>
    ''' The optional CR number and user ID default to empty strings, and those empty values are
    ''' written into every section like any other value.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String, Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "") As TranshipmentMovement
        Dim tpm As New TranshipmentMovement
        ' tpm now refers to this same instance, so every assignment below changes this object, and
        ' the returned value is this object itself.
        tpm = Me
        Dim i As Integer = 0, j As Integer = 0, k As Integer = 0, x As Integer = 0

        ' Each top-level section is checked for Nothing and skipped when absent. The nested child
        ' collections reached inside the loops are used without such a check.
        If Not tpm.TradeNetMessage Is Nothing Then
            With tpm.TradeNetMessage
                .CRNumber = strCRNumber
                .UserID = strUserID
                .JobNumber = strJobNumber
                .MessageType = "TNPDEC"
            End With
        End If
        If Not tpm.Header Is Nothing Then
            With tpm.Header
                .CRNumber = strCRNumber
                .UserID = strUserID
                .JobNumber = strJobNumber
                .MessageType = "TNPDEC"
                ' The header's UCR fields are cut from the job number: for "AAAAAAAA1234" the date
                ' part is "AAAAAAAA" and the sequence is "1234". A job number shorter than 8 or 4
                ' characters is taken whole by Left or Right.
                .UCRDate = Left(strJobNumber, 8)
                .UCRSequence = Right(strJobNumber, 4)
                ' The message reference is set to the full new job number.
                .MessageReference = strJobNumber
            End With
        End If
        If Not tpm.HeaderRemarks Is Nothing Then
            For i = 0 To tpm.HeaderRemarks.Count - 1
                With tpm.HeaderRemarks.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                End With
            Next
        End If
        If Not tpm.HeaderCustomsProcedureCodes Is Nothing Then
            For i = 0 To tpm.HeaderCustomsProcedureCodes.Count - 1
                With tpm.HeaderCustomsProcedureCodes.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                    ' Processing codes sit under each procedure code, so they are re-keyed inside
                    ' the outer loop using j.
                    For j = 0 To tpm.HeaderCustomsProcedureCodes.Item(i).HeaderCustomsProcessingCodes.Count - 1
                        With tpm.HeaderCustomsProcedureCodes.Item(i).HeaderCustomsProcessingCodes.Item(j)
                            .CRNumber = strCRNumber
                            .UserID = strUserID
                            .JobNumber = strJobNumber
                        End With
                    Next
                End With
            Next
        End If
        If Not tpm.Cargo Is Nothing Then
            With tpm.Cargo
                .CRNumber = strCRNumber
                .UserID = strUserID
                .JobNumber = strJobNumber
                ' Packing types "1", "2" and "4" all become "5", and "3" becomes "9". Any other
                ' value, including an empty one, is left as it is.
                Select Case .CargoPackingType
                    Case "1", "2", "4"
                        .CargoPackingType = "5"
                    Case "3"
                        .CargoPackingType = "9"
                End Select
            End With
        End If
        If Not tpm.CargoTransportEquipments Is Nothing Then
            For i = 0 To tpm.CargoTransportEquipments.Count - 1
                With tpm.CargoTransportEquipments.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                End With
            Next
        End If
        If Not tpm.Transports Is Nothing Then
            For i = 0 To tpm.Transports.Count - 1
                With tpm.Transports.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                End With
            Next
        End If
        If Not tpm.Parties Is Nothing Then
            For i = 0 To tpm.Parties.Count - 1
                With tpm.Parties.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                End With
            Next
        End If
        If Not tpm.Licences Is Nothing Then
            For i = 0 To tpm.Licences.Count - 1
                With tpm.Licences.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                End With
            Next
        End If
        If Not tpm.SupportingDocRefs Is Nothing Then
            For i = 0 To tpm.SupportingDocRefs.Count - 1
                With tpm.SupportingDocRefs.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                End With
            Next
        End If
        If Not tpm.Items Is Nothing Then
            For i = 0 To tpm.Items.Count - 1
                With tpm.Items.Item(i)
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .JobNumber = strJobNumber
                    ' Each item carries three child collections, descriptions, marks and numbers,
                    ' and CASC products, and every one of them is re-keyed with the same three
                    ' values.
                    For j = 0 To tpm.Items.Item(i).ItemDescriptions.Count - 1
                        With tpm.Items.Item(i).ItemDescriptions.Item(j)
                            .CRNumber = strCRNumber
                            .UserID = strUserID
                            .JobNumber = strJobNumber
                        End With
                    Next
                    For k = 0 To tpm.Items.Item(i).ItemMarksAndNumbers.Count - 1
                        With tpm.Items.Item(i).ItemMarksAndNumbers.Item(k)
                            .CRNumber = strCRNumber
                            .UserID = strUserID
                            .JobNumber = strJobNumber
                        End With
                    Next
                    For x = 0 To tpm.Items.Item(i).ItemCASCProducts.Count - 1
                        With tpm.Items.Item(i).ItemCASCProducts.Item(x)
                            .CRNumber = strCRNumber
                            .UserID = strUserID
                            .JobNumber = strJobNumber
                            ' j can be reused here because the descriptions loop that also used it
                            ' has already finished for this item.
                            For j = 0 To tpm.Items.Item(i).ItemCASCProducts.Item(x).ItemCASCProductAdditionals.Count - 1
                                With tpm.Items.Item(i).ItemCASCProducts.Item(x).ItemCASCProductAdditionals.Item(j)
                                    .CRNumber = strCRNumber
                                    .UserID = strUserID
                                    .JobNumber = strJobNumber
                                End With
                            Next
                        End With
                    Next
                End With
            Next
        End If
        ' The summary is a single object, so it gets the three keys directly without a loop.
        If Not tpm.Summary Is Nothing Then
            With tpm.Summary
                .CRNumber = strCRNumber
                .UserID = strUserID
                .JobNumber = strJobNumber
            End With
        End If
        Return tpm
    End Function
    ''' <summary>
    ''' Deletes the stored record identified by this object's job number, CR number, user ID and
    ''' message type.
    ''' </summary>
    Sub Delete()
        Try
            ' The data component is held through the shared interface, and only its Delete call is
            ' used.
            Dim c As QuareVel.Shared.Interfaces.ITranshipmentMovement = New QuareVel.DC.TranshipmentMovementDC()
            ' If TradeNetMessage is Nothing, this line raises an exception, which the Catch passes
            ' on to the caller.
            c.Delete(Me.TradeNetMessage.JobNumber, Me.TradeNetMessage.CRNumber, _
                     Me.TradeNetMessage.UserID, Me.TradeNetMessage.MessageType)
            c = Nothing
        Catch ex As Exception
            ' Any exception from the data layer is rethrown to the caller unchanged in type.
            Throw ex
        End Try
    End Sub
#End Region


End Class
