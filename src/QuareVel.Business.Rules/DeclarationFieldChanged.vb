''' <summary>
''' Translates form inputs, mostly a message type and transport or indicator values, into field
''' updates that it pushes to listeners through the single ValueChanged event. Each public method
''' picks a field value and raises the event with a "FieldName=value" string as the sender and
''' EventArgs.Empty, so handlers must split the sender at the first "=" to learn which field changed
''' and its new text. The methods share no state besides the handler list and can be called in any
''' order. Any exception raised inside a method, including one thrown by a handler, is rethrown
''' wrapped in a plain Exception.
''' </summary>
Public Class DeclarationFieldChanged

    Private mstrValue As String = ""
    ''' <summary>
    ''' Holds the subscribers for ValueChanged under one fixed key; AddHandler, RemoveHandler and
    ''' RaiseEvent must all use the same "ValueChangedEvent" string or handlers would be stored and
    ''' looked up under different entries.
    ''' </summary>
    Private Events As New System.ComponentModel.EventHandlerList

    ''' <summary>
    ''' The event is declared Custom so that handlers live in the EventHandlerList rather than a
    ''' compiler-generated delegate field.
    ''' </summary>
    Public Custom Event ValueChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Events.AddHandler("ValueChangedEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Events.RemoveHandler("ValueChangedEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Looks up the combined delegate for the key and invokes every registered handler with
            ' the sender string and event args passed in by the caller.
            CType(Events("ValueChangedEvent"), EventHandler).Invoke(sender, e)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Sets the declaration text by message type; for "OUT" both values of the CO flag send the
    ''' same sentence, and other types get a text that differs only in capitalization and spacing.
    ''' </summary>
    Public Sub ChangedValueDeclarationIndicatorText(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Dim strMessage As String
            ' Left is applied without trimming here, so a message type with leading spaces will
            ' not match "OUT" and falls to Case Else.
            strMessage = Left(strMessageType, 3)
            Select Case strMessage
                Case "OUT"
                    If bolWithCOIndicator Then
                        RaiseEvent ValueChanged("DeclarationIndicatorText=I/we declare that all the particulars in this Application are true and correct.", System.EventArgs.Empty)
                    Else
                        RaiseEvent ValueChanged("DeclarationIndicatorText=I/we declare that all the particulars in this Application are true and correct.", System.EventArgs.Empty)
                    End If

                Case Else
                    RaiseEvent ValueChanged("DeclarationIndicatorText=I/We declare that all the particulars in this Application are  true and correct.", System.EventArgs.Empty)
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueTotalDutiableQuantity", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the HS short code through unchanged; an empty argument sends "HSShortCode=" to the
    ''' handlers.
    ''' </summary>
    Public Sub ChangedValueHSShortCode(ByVal strHSShortCodeValue As String)
        Try
            RaiseEvent ValueChanged("HSShortCode=" & strHSShortCodeValue, System.EventArgs.Empty)
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueHSShortCode", ex)
        End Try
    End Sub
    Public Sub ChangedValueTotalDutiableQuantity(ByVal strTotalDutiableQuantity As String)
        Try
            RaiseEvent ValueChanged("TotalDutiableQuantity=" & strTotalDutiableQuantity, System.EventArgs.Empty)
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueTotalDutiableQuantity", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the transport mode to a gross-weight unit: "1" gives TNE and "4" gives KGM; any other
    ''' mode raises no event, leaving the unit as it was.
    ''' </summary>
    Public Sub ChangedValueTotalGrossWeightUOM(ByVal strTransportMode As String)
        Try
            Select Case strTransportMode
                Case "1"
                    RaiseEvent ValueChanged("TotalGrossWeightUOM=TNE", System.EventArgs.Empty)
                Case "4"
                    RaiseEvent ValueChanged("TotalGrossWeightUOM=KGM", System.EventArgs.Empty)
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueTotalDutiableQuantity", ex)
        End Try


    End Sub
    ''' <summary>
    ''' Chooses which of the two transport modes becomes the displayed TransportMode, based on
    ''' message type and on whether release and receipt places match.
    ''' </summary>
    Public Sub ChangedValueTransportMode(ByVal strMessageType As String, ByVal strPlaceOfRelease As String, ByVal strPlaceOfReceipt As String, ByVal strInTransportMode As String, ByVal strOutTransportMode As String)
        Try
            ' Only the first three characters of the trimmed message type decide the branch, so
            ' "IPTXYZ" is treated as "IPT"; a Nothing message type fails at Trim and is rethrown
            ' wrapped.
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "IPT"
                    RaiseEvent ValueChanged("TransportMode=" & strInTransportMode, System.EventArgs.Empty)
                Case Else
                    ' For non-IPT types, differing places (compared after trimming) select the
                    ' inbound mode, e.g. release "A " and receipt "A" are equal and select the
                    ' outbound mode.
                    If strPlaceOfRelease.Trim() <> strPlaceOfReceipt.Trim() Then
                        RaiseEvent ValueChanged("TransportMode=" & strInTransportMode, System.EventArgs.Empty)
                    Else
                        RaiseEvent ValueChanged("TransportMode=" & strOutTransportMode, System.EventArgs.Empty)
                    End If
            End Select

        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueTransportMode", ex)
        End Try

    End Sub
    Public Sub ChangedValueNoteSupplyIndicator(ByVal strMessageType As String) 'Please tick for all imported goods where there is a supply prior to its release from customs control.
        Try
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "IPT"
                    RaiseEvent ValueChanged("NoteSupplyIndicator=Please tick for all imported goods where there is a supply prior to its release from customs control.", System.EventArgs.Empty)
                Case Else
                    ' Sending an empty value after "=" tells handlers to clear the note for every
                    ' type except "IPT".
                    RaiseEvent ValueChanged("NoteSupplyIndicator=", System.EventArgs.Empty)
            End Select


        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueNoteSupplyIndicator", ex)
        End Try
    End Sub
    Public Sub ChangedValueNoteSupplierManufacturerCode(ByVal strMessageType As String) 'Mandatory to specify Supplier Code if based on ad-valorem duty rate and (Supplier and Importer are related/imported by agents).
        Try
            ' "IPT" and "INP" receive different guidance wording; any other type clears the note.
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "IPT"
                    RaiseEvent ValueChanged("NoteSupplierManufacturerCode=Mandatory to specify Supplier Code if based on ad-valorem duty rate and (Supplier and Importer are related/imported by agents).", System.EventArgs.Empty)
                Case "INP"
                    RaiseEvent ValueChanged("NoteSupplierManufacturerCode=Mandatory to specify Supplier Code if based on ad-valorem rate and Supplier/Importer relationship is other than an ordinary importer.", System.EventArgs.Empty)
                Case Else
                    RaiseEvent ValueChanged("NoteSupplierManufacturerCode=", System.EventArgs.Empty)
            End Select


        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueNoteSupplyIndicator", ex)
        End Try
    End Sub
    Public Sub ChangedValueLabelSupplierImporterRelationship(ByVal strMessageType As String)
        Try
            ' Label text follows the same three-way split as the supplier note, so both should be
            ' kept consistent when message types change.
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "IPT"
                    RaiseEvent ValueChanged("LabelSupplierImporterRelationship=Imported by Agent (Supplier/Importer Relationship are related)", System.EventArgs.Empty)
                Case "INP"
                    RaiseEvent ValueChanged("LabelSupplierImporterRelationship=Supplier/Importer Relationship is other than ordinary importer", System.EventArgs.Empty)
                Case Else
                    RaiseEvent ValueChanged("LabelSupplierImporterRelationship=", System.EventArgs.Empty)
            End Select


        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueNoteSupplyIndicator", ex)
        End Try
    End Sub
    'LabelItemInMAWBOUCROBLNumber
    Public Sub ChangedValueLabelItemInMAWBOUCROBLNumber(ByVal strMessageType As String)
        Try
            ' Both "IPT" and "INP" use the OUCR/OBL label; all other types clear it.
            Select Case Mid(strMessageType.Trim, 1, 3)
                Case "IPT", "INP"
                    RaiseEvent ValueChanged("LabelItemInMAWBOUCROBLNumber=OUCR/OBL", System.EventArgs.Empty)
                Case Else
                    RaiseEvent ValueChanged("LabelItemInMAWBOUCROBLNumber=", System.EventArgs.Empty)
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueLabelItemInMAWBOUCROBLNumber", ex)
        End Try
    End Sub
    'LabelItemOuMAWBOUCROBLNumber
    Public Sub ChangedValueLabelItemOuMAWBOUCROBLNumber(ByVal strMessageType As String)
        Try
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "IPT", "INP"
                    RaiseEvent ValueChanged("LabelItemOuMAWBOUCROBLNumber=OUCR/OBL", System.EventArgs.Empty)
                Case Else
                    RaiseEvent ValueChanged("LabelItemOuMAWBOUCROBLNumber=", System.EventArgs.Empty)
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueLabelItemOuMAWBOUCROBLNumber", ex)
        End Try
    End Sub
    'LabelItemInHAWBHUCRHBLNumber
    Public Sub ChangedValueLabelItemInHAWBHUCRHBLNumber(ByVal strMessageType As String, ByVal strInTransportMode As String)
        Try
            ' For "IPT" and "INP" the inbound transport mode refines the label: "1" gives the bill
            ' of lading wording, "4" the air waybill wording, and anything else falls back to
            ' HUCR/HBL, the same text every other message type gets.
            Select Case Mid(strMessageType.Trim, 1, 3)
                Case "IPT", "INP"
                    Select Case strInTransportMode
                        Case "1"
                            RaiseEvent ValueChanged("LabelItemInHAWBHUCRHBLNumber=House Bill of Lading Number", System.EventArgs.Empty)
                        Case "4"
                            RaiseEvent ValueChanged("LabelItemInHAWBHUCRHBLNumber=House Air Waybill Number", System.EventArgs.Empty)
                        Case Else
                            RaiseEvent ValueChanged("LabelItemInHAWBHUCRHBLNumber=HUCR/HBL", System.EventArgs.Empty)
                    End Select
                Case Else
                    RaiseEvent ValueChanged("LabelItemInHAWBHUCRHBLNumber=HUCR/HBL", System.EventArgs.Empty)
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueLabelItemInMAWBOUCROBLNumber", ex)
        End Try

    End Sub
    'LabelItemOuHAWBHUCRHBLNumber
    Public Sub ChangedValueLabelItemOuHAWBHUCRHBLNumber(ByVal strMessageType As String, ByVal strOuTransportMode As String)
        Try
            ' Unlike the inbound label, only "INP" looks at the outbound mode here; "IPT" and all
            ' other types get the generic HUCR/HBL label.
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "INP"
                    Select Case strOuTransportMode
                        Case "1"
                            RaiseEvent ValueChanged("LabelItemOuHAWBHUCRHBLNumber=House Bill of Lading Number", System.EventArgs.Empty)
                        Case "4"
                            RaiseEvent ValueChanged("LabelItemOuHAWBHUCRHBLNumber=House Air Waybill Number", System.EventArgs.Empty)
                        Case Else
                            RaiseEvent ValueChanged("LabelItemOuHAWBHUCRHBLNumber=HUCR/HBL", System.EventArgs.Empty)
                    End Select
                Case Else
                    RaiseEvent ValueChanged("LabelItemOuHAWBHUCRHBLNumber=HUCR/HBL", System.EventArgs.Empty)
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangedValueLabelItemOuMAWBOUCROBLNumber", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets how many remark lines apply, only for "OUT" messages; other types raise no event, so
    ''' the count keeps its previous value.
    ''' </summary>
    Public Sub ChangeValueRemarksCountRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Select Case Left(strMessageType.Trim(), 3)
                Case "OUT"
                    ' With the CO indicator the count is 5, without it 2.
                    If bolWithCOIndicator Then
                        RaiseEvent ValueChanged("RemarksCount=5", System.EventArgs.Empty)
                    Else
                        RaiseEvent ValueChanged("RemarksCount=2", System.EventArgs.Empty)
                    End If
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangeValueRemarksCountRule01", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Forces the dutiable quantity to 1 only for "INP" messages whose DG indicator is exactly "Y"
    ''' and whose HS code is "99999999"; every other combination raises nothing.
    ''' </summary>
    Public Sub ChangeValueTotalDutiableQuantity(ByVal strMessageType As String, ByVal strDGIndicator As String, ByVal strHSCode As String)
        Try
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "INP"
                    If strDGIndicator = "Y" And strHSCode = "99999999" Then
                        RaiseEvent ValueChanged("TotalDutiableQuantity=1", System.EventArgs.Empty)
                    End If
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangeValueTotalDutiableQuantity", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Decides the dutiable quantity unit, with the same INP special case as
    ''' ChangeValueTotalDutiableQuantity taking priority over the item's own unit.
    ''' </summary>
    Public Sub ChangeValueTotalDutiableQuantityUOM(ByVal strMessageType As String, ByVal strDGIndicator As String, ByVal strHSCode As String, ByVal bolTotalDutiableQuantityMandatory As Boolean, ByVal strItemHSQuantityUOM As String)
        Try
            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "INP"
                    ' This condition matches the one in ChangeValueTotalDutiableQuantity, so
                    ' quantity 1 and unit LOT are set together for that case.
                    If strDGIndicator = "Y" And strHSCode = "99999999" Then
                        RaiseEvent ValueChanged("TotalDutiableQuantityUOM=LOT", System.EventArgs.Empty)
                    Else
                        ' Outside the special case, the item's HS quantity unit is copied only
                        ' when the total dutiable quantity is mandatory; otherwise no event is
                        ' raised.
                        If bolTotalDutiableQuantityMandatory Then
                            RaiseEvent ValueChanged("TotalDutiableQuantityUOM=" & strItemHSQuantityUOM, System.EventArgs.Empty)
                        End If
                    End If
                ' Non-INP types skip the LOT case entirely but still copy the item unit when the
                ' quantity is mandatory.
                Case Else
                    If bolTotalDutiableQuantityMandatory Then
                        RaiseEvent ValueChanged("TotalDutiableQuantityUOM=" & strItemHSQuantityUOM, System.EventArgs.Empty)
                    End If
            End Select
        Catch ex As Exception
            Throw New Exception("Unable to pass value : ChangeValueTotalDutiableQuantityUOM", ex)
        End Try
    End Sub
End Class
