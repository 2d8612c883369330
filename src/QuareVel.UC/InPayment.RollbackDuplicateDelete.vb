' Provides three operations on an in-payment record held in this partial class: reloading it by
' key, re-keying it so it can serve as a new declaration, and deleting it through the data
' component. DuplicateRecord walks every non-null part of the object graph and stamps each with
' the given job number, CR number and user ID. The parts covered are the message, header, remarks,
' procedure codes, cargo, equipment, transports, parties, licences, documents, invoices, items and
' summary. Nested child rows are stamped too, so the whole graph shares one key set. Delete reads
' its keys from TradeNetMessage, so that part must be loaded or re-keyed before Delete is called.
Partial Public Class InPayment
    Inherits TradEConnectUC.BusinessBase

#Region "Operators"


    ''' <summary>
    ''' Reloads this object's parts through LoadObject using the three key values; unlike the
    ''' overload below, no message type is passed.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Same as the three-key overload, except that the message type is also handed to LoadObject.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' An omitted CR number or user ID defaults to an empty string, and that empty value is written
    ''' into every non-null part rather than leaving the part's previous value.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String,
                                    Optional strCRNumber As String = "",
                                    Optional strUserID As String = "") As InPayment
        Dim obj As New InPayment
        ' obj now refers to this same instance, so every assignment below changes Me. The caller
        ' receives this object rather than a separate copy, and the New InPayment created above is
        ' discarded.
        obj = Me
        Dim i, j As Integer
        Dim k As Integer = 0
        Dim m As Integer = 0
        Dim n As Integer
        i = 0 : j = 0 : k = 0 : m = 0 : n = 0
        '--------------------------------------------------------------------------------
        If Not obj.TradeNetMessage Is Nothing Then
            obj.TradeNetMessage.CRNumber = strCRNumber
            obj.TradeNetMessage.UserID = strUserID
            obj.TradeNetMessage.JobNumber = strJobNumber
            ' Whenever TradeNetMessage exists, the message type is forced to IPTDEC, whatever type
            ' the source record had.
            obj.TradeNetMessage.MessageType = "IPTDEC"
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Header Is Nothing Then
            obj.Header.CRNumber = strCRNumber
            obj.Header.UserID = strUserID
            obj.Header.JobNumber = strJobNumber
            obj.Header.MessageType = "IPTDEC"
            ' The UCR date is the first eight characters of the job number and the sequence is the
            ' last four. For example, ABCDEFGH01230456 gives UCRDate ABCDEFGH and UCRSequence
            ' 0456. A job number of eight characters or fewer goes whole into UCRDate, and the two
            ' parts overlap when it is shorter than twelve characters.
            obj.Header.UCRDate = Left(strJobNumber, 8)
            obj.Header.UCRSequence = Right(strJobNumber, 4)
            ' The message reference reuses the full job number, so it always matches the JobNumber
            ' key set two lines above.
            obj.Header.MessageReference = strJobNumber
        End If
        '--------------------------------------------------------------------------------
        If Not obj.HeaderRemarks Is Nothing Then
            ' Remark rows have no child lists, so only their own three keys are set.
            For i = 0 To obj.HeaderRemarks.Count - 1
                obj.HeaderRemarks(i).CRNumber = strCRNumber
                obj.HeaderRemarks(i).UserID = strUserID
                obj.HeaderRemarks(i).JobNumber = strJobNumber
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.HeaderCustomsProcedureCodes Is Nothing Then
            For i = 0 To obj.HeaderCustomsProcedureCodes.Count - 1
                obj.HeaderCustomsProcedureCodes(i).CRNumber = strCRNumber
                obj.HeaderCustomsProcedureCodes(i).UserID = strUserID
                obj.HeaderCustomsProcedureCodes(i).JobNumber = strJobNumber
                ' Processing codes are children of each procedure code and carry the same keys, so
                ' they are re-keyed inside the outer loop.
                For j = 0 To obj.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes.Count - 1
                    obj.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).CRNumber = strCRNumber
                    obj.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).UserID = strUserID
                    obj.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).JobNumber = strJobNumber
                Next
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Cargo Is Nothing Then
            obj.Cargo.CRNumber = strCRNumber
            obj.Cargo.UserID = strUserID
            obj.Cargo.JobNumber = strJobNumber
            ' Packing types 1, 2 and 4 become 5, and type 3 becomes 9. Any other value, including
            ' an empty one, is kept unchanged, and the original code is not kept anywhere.
            Select Case obj.Cargo.CargoPackingType 'Packing Type
                Case "1", "2", "4"
                    obj.Cargo.CargoPackingType = "5"
                Case "3"
                    obj.Cargo.CargoPackingType = "9"
            End Select
        End If
        '--------------------------------------------------------------------------------
        If Not obj.CargoTransportEquipments Is Nothing Then
            For i = 0 To obj.CargoTransportEquipments.Count - 1
                obj.CargoTransportEquipments(i).CRNumber = strCRNumber
                obj.CargoTransportEquipments(i).UserID = strUserID
                obj.CargoTransportEquipments(i).JobNumber = strJobNumber
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Transports Is Nothing Then
            For i = 0 To obj.Transports.Count - 1
                obj.Transports(i).CRNumber = strCRNumber
                obj.Transports(i).UserID = strUserID
                obj.Transports(i).JobNumber = strJobNumber
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Parties Is Nothing Then
            For i = 0 To obj.Parties.Count - 1
                obj.Parties(i).CRNumber = strCRNumber
                obj.Parties(i).UserID = strUserID
                obj.Parties(i).JobNumber = strJobNumber
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Licences Is Nothing Then
            For i = 0 To obj.Licences.Count - 1
                obj.Licences(i).CRNumber = strCRNumber
                obj.Licences(i).UserID = strUserID
                obj.Licences(i).JobNumber = strJobNumber
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.SupportingDocRefs Is Nothing Then
            For i = 0 To obj.SupportingDocRefs.Count - 1
                obj.SupportingDocRefs(i).CRNumber = strCRNumber
                obj.SupportingDocRefs(i).UserID = strUserID
                obj.SupportingDocRefs(i).JobNumber = strJobNumber
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Invoices Is Nothing Then
            For i = 0 To obj.Invoices.Count - 1
                obj.Invoices(i).CRNumber = strCRNumber
                obj.Invoices(i).UserID = strUserID
                obj.Invoices(i).JobNumber = strJobNumber
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Items Is Nothing Then
            For i = 0 To obj.Items.Count - 1
                obj.Items(i).CRNumber = strCRNumber
                obj.Items(i).UserID = strUserID
                obj.Items(i).JobNumber = strJobNumber
                ' Each item has three child lists (descriptions, marks and numbers, and CASC
                ' products), and each CASC product has its own additionals. All of these levels
                ' receive the keys so that no child row keeps the source record's keys, and each
                ' level uses its own index variable.
                For j = 0 To obj.Items(i).ItemDescriptions.Count - 1
                    obj.Items(i).ItemDescriptions(j).CRNumber = strCRNumber
                    obj.Items(i).ItemDescriptions(j).UserID = strUserID
                    obj.Items(i).ItemDescriptions(j).JobNumber = strJobNumber
                Next
                For k = 0 To obj.Items(i).ItemMarksAndNumbers.Count - 1
                    obj.Items(i).ItemMarksAndNumbers(k).CRNumber = strCRNumber
                    obj.Items(i).ItemMarksAndNumbers(k).UserID = strUserID
                    obj.Items(i).ItemMarksAndNumbers(k).JobNumber = strJobNumber
                Next
                For m = 0 To obj.Items(i).ItemCASCProducts.Count - 1
                    obj.Items(i).ItemCASCProducts(m).CRNumber = strCRNumber
                    obj.Items(i).ItemCASCProducts(m).UserID = strUserID
                    obj.Items(i).ItemCASCProducts(m).JobNumber = strJobNumber
                    For n = 0 To obj.Items(i).ItemCASCProducts(m).ItemCASCProductAdditionals.Count - 1
                        obj.Items(i).ItemCASCProducts(m).ItemCASCProductAdditionals(n).CRNumber = strCRNumber
                        obj.Items(i).ItemCASCProducts(m).ItemCASCProductAdditionals(n).UserID = strUserID
                        obj.Items(i).ItemCASCProducts(m).ItemCASCProductAdditionals(n).JobNumber = strJobNumber
                    Next
                Next
            Next
        End If
        '--------------------------------------------------------------------------------
        If Not obj.Summary Is Nothing Then
            ' Summary is a single object like Header, but here only the three keys change and all
            ' its other fields keep their values.
            obj.Summary.CRNumber = strCRNumber
            obj.Summary.UserID = strUserID
            obj.Summary.JobNumber = strJobNumber
        End If
        '--------------------------------------------------------------------------------
        Return obj
        '--------------------------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Removes the stored record through the data component, using the job number, CR number, user
    ''' ID and message type taken from TradeNetMessage, which must therefore be set before calling.
    ''' </summary>
    Public Sub Delete()
        '----------------------------------------------------------------------
        Try
            Dim obj As QuareVel.Shared.Interfaces.IInPayment
            ' The concrete InPaymentDC is held through the IInPayment interface, so only members
            ' declared on that interface are used here.
            obj = New QuareVel.DC.InPaymentDC
            '------------------------------------------------------------
            obj.Delete(Me.TradeNetMessage.JobNumber, Me.TradeNetMessage.CRNumber, Me.TradeNetMessage.UserID, _
                      Me.TradeNetMessage.MessageType)
            '------------------------------------------------------------
            obj = Nothing
        Catch ex As Exception
            ' Any failure, including a missing TradeNetMessage, is passed back to the caller
            ' rather than handled here.
            Throw ex
        End Try
    End Sub


#End Region

End Class
