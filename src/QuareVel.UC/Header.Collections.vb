Imports System.ComponentModel
Imports QuareVel.DC
Imports QuareVel.Shared

''' <summary>
''' Keeps the loaded header records in one shared keyed store. Records are keyed by job, CR
''' number and user ID, with the message type added when the four-part overloads are used.
''' </summary>
Public Class HeaderMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' Holds the one shared instance. Both GetInstance overloads read and write this same
    ''' field.
    ''' </summary>
    Private Shared mobjHeaderMgr As HeaderMgr 'Singleton instance

    ''' <summary>
    ''' Create, if it does not exists, and returns the singleton instance of the <see cref="QuareVel.UC.HeaderMgr"></see> class.
    ''' </summary>
    ''' <returns>It returns the singleton instance of the <see cref="QuareVel.UC.HeaderMgr"></see> class.</returns>
    Public Shared Function GetInstance(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String) As HeaderMgr

        ' Only the first call creates the instance and loads data. Later calls return the
        ' existing instance and ignore their arguments, so use Refresh to load a different
        ' declaration.
        If mobjHeaderMgr Is Nothing Then
            mobjHeaderMgr = New HeaderMgr(strJobNumber, strCRNumber, strUserID)
        End If
        Return mobjHeaderMgr
    End Function
    ''' <summary>
    ''' Shares the instance with the three-part overload. Whichever overload runs first decides
    ''' whether MessageType is part of the stored key.
    ''' </summary>
    Public Shared Function GetInstance(
           ByVal strJobNumber As String, ByVal strCRNumber As String,
           ByVal strUserID As String, ByVal strMessageType As String) As HeaderMgr

        If mobjHeaderMgr Is Nothing Then
            mobjHeaderMgr = New HeaderMgr(strJobNumber, strCRNumber, strUserID, strMessageType)
        End If
        Return mobjHeaderMgr
    End Function

    ''' <summary>
    ''' Protected, so code outside the class and its subclasses gets the instance only through
    ''' GetInstance.
    ''' </summary>
    Protected Sub New( _
            ByVal strJobNumber As String, ByVal strCRNumber As String, _
            ByVal strUserID As String)
        ' The instance is filled as it is built. An exception from the data layer leaves
        ' mobjHeaderMgr unset, so the next GetInstance call tries again.
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
    Protected Sub New(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String, ByVal strMessageType As String)
        Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
    ''' <summary>
    ''' obj.Key must be set and unique. The underlying Hashtable throws on a Nothing key or on a
    ''' key that is already present.
    ''' </summary>
    Public Sub Add(ByVal obj As Header)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Key must be built the same way Load built it: three parts or four, trimmed, same case. A
    ''' key that is not present returns Nothing instead of throwing.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Header
        Return Dictionary.Item(Key)
    End Function


    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
    ''' <summary>
    ''' Loads exactly one record for the given job, CR number and user ID. The key has no
    ''' message type part.
    ''' </summary>
    Private Sub Load(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String)
        Try
            Dim objHeaderDC As Interfaces.IHeader = New HeaderDC
            Dim sHeader As Structures.structHeader =
                objHeaderDC.Load(strJobNumber, strCRNumber, strUserID)
            objHeaderDC = Nothing
            ' The same concatenation is passed here and assigned to Key below. Keep the two in
            ' step if the key format changes.
            Dim objUCRB As Header = New Header(
                sHeader.JobNumber.Trim +
                sHeader.CRNumber.Trim +
                sHeader.UserID.Trim)

            With objUCRB
                ' Every field is assigned between Loading = True and Loading = False. Put any
                ' new field inside this span so it is set the same way as the others.
                .Loading = True
                ' The parts are joined with no separator. For example, "J1 ", "C2" and " U3"
                ' give "J1C2U3".
                .Key =
                    sHeader.JobNumber.Trim +
                    sHeader.CRNumber.Trim +
                    sHeader.UserID.Trim
                .JobNumber = sHeader.JobNumber.Trim
                .CRNumber = sHeader.CRNumber.Trim
                .UserID = sHeader.UserID.Trim
                .UCRID = sHeader.UCRID.Trim
                .UCRDate = sHeader.UCRDate.Trim
                .UCRSequence = sHeader.UCRSequence.Trim
                .DeclarantID = sHeader.DeclarantID.Trim
                .IssuingAuthorityID = sHeader.IssuingAuthorityID.Trim
                .MessageType = sHeader.MessageType.Trim
                .DeclarationType = sHeader.DeclarationType.Trim
                .ApplicationType = sHeader.ApplicationType.Trim
                ' Fields without Trim, such as the indicators and the two date values, are
                ' copied unchanged.
                .DeclarationIndicator = sHeader.DeclarationIndicator
                .PreviousPermitNumber = sHeader.PreviousPermitNumber.Trim
                .CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1.Trim
                .CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2.Trim
                .CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3.Trim
                .CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4.Trim
                .CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5.Trim
                .AdditionalRecipientID1 = sHeader.AdditionalRecipientID1.Trim
                .AdditionalRecipientID2 = sHeader.AdditionalRecipientID2.Trim
                .AdditionalRecipientID3 = sHeader.AdditionalRecipientID3.Trim
                .BankerGuaranteeCode = sHeader.BankerGuaranteeCode.Trim
                .CancellationReasonCode = sHeader.CancellationReasonCode.Trim
                .StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
                .SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
                .WithCOIndicator = sHeader.WithCOIndicator
                .CompleteIndicator = sHeader.CompleteIndicator
                .TaskID = sHeader.TaskID.Trim
                .TimeStamp = sHeader.TimeStamp
                .SubmissionDatetime = sHeader.SubmissionDatetime
                .DutyExemptionIndicator = sHeader.DutyExemptionIndicator
                .Loading = False
            End With
            ' Added only after Loading is reset. A record whose key is already in the store
            ' makes Add throw.
            Add(objUCRB)
            sHeader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same as the three-part Load, except the key also includes MessageType. Lookups through
    ''' Item must then use the four-part form.
    ''' </summary>
    Private Sub Load(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objHeaderDC As Interfaces.IHeader = New HeaderDC
            Dim sHeader As Structures.structHeader =
                objHeaderDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objHeaderDC = Nothing
            Dim objUCRB As Header = New Header(
                sHeader.JobNumber.Trim +
                sHeader.CRNumber.Trim +
                sHeader.UserID.Trim +
                sHeader.MessageType.Trim)

            With objUCRB
                .Loading = True
                ' For example, "J1", "C2", "U3" and "M4" give "J1C2U3M4".
                .Key =
                    sHeader.JobNumber.Trim +
                    sHeader.CRNumber.Trim +
                    sHeader.UserID.Trim +
                    sHeader.MessageType.Trim
                .JobNumber = sHeader.JobNumber.Trim
                .CRNumber = sHeader.CRNumber.Trim
                .UserID = sHeader.UserID.Trim
                .UCRID = sHeader.UCRID.Trim
                .UCRDate = sHeader.UCRDate.Trim
                .UCRSequence = sHeader.UCRSequence.Trim
                .DeclarantID = sHeader.DeclarantID.Trim
                .IssuingAuthorityID = sHeader.IssuingAuthorityID.Trim
                .MessageType = sHeader.MessageType.Trim
                .DeclarationType = sHeader.DeclarationType.Trim
                .ApplicationType = sHeader.ApplicationType.Trim
                .DeclarationIndicator = sHeader.DeclarationIndicator
                .PreviousPermitNumber = sHeader.PreviousPermitNumber.Trim
                .CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1.Trim
                .CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2.Trim
                .CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3.Trim
                .CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4.Trim
                .CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5.Trim
                .AdditionalRecipientID1 = sHeader.AdditionalRecipientID1.Trim
                .AdditionalRecipientID2 = sHeader.AdditionalRecipientID2.Trim
                .AdditionalRecipientID3 = sHeader.AdditionalRecipientID3.Trim
                .BankerGuaranteeCode = sHeader.BankerGuaranteeCode.Trim
                .CancellationReasonCode = sHeader.CancellationReasonCode.Trim
                .StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
                .SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
                .WithCOIndicator = sHeader.WithCOIndicator
                .CompleteIndicator = sHeader.CompleteIndicator
                .TaskID = sHeader.TaskID.Trim
                .TimeStamp = sHeader.TimeStamp
                .SubmissionDatetime = sHeader.SubmissionDatetime
                .DutyExemptionIndicator = sHeader.DutyExemptionIndicator
                .Loading = False
            End With
            Add(objUCRB)
            sHeader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String)

        ' The store is emptied before the reload. If Load throws, the instance stays empty
        ' until the next successful Refresh.
        Me.Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub
    Public Sub Refresh(
          ByVal strJobNumber As String, ByVal strCRNumber As String,
          ByVal strUserID As String, ByVal strMessageType As String)
        ' The store is emptied first, so a failed reload leaves it empty.
        Me.Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
End Class
''' <summary>
''' Binding list of header records. It supports BindingList.Find with a case-insensitive job, CR
''' number, user and message type key.
''' </summary>
Public Class HeaderList
    Inherits BindingList(Of Header)

    ''' <summary>
    ''' With blnLoad = False the list starts empty and can be filled later through Refresh.
    ''' </summary>
    Public Sub New( _
                ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
    Public Sub New(
                ByVal strJobNumber As String, ByVal strCRNumber As String,
                ByVal strUserID As String,
                 ByVal strMessageType As String,
                Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID, strMessageType)
        End If
    End Sub
    ''' <summary>
    ''' Adds one record built from the data layer. BindingList.Add raises ListChanged, so bound
    ''' controls see the new row.
    ''' </summary>
    Private Sub Load(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String)
        Try
            Dim objHeaderDC As Interfaces.IHeader = New HeaderDC
            Dim sHeader As Structures.structHeader =
                objHeaderDC.Load(strJobNumber, strCRNumber, strUserID)
            objHeaderDC = Nothing
            ' The constructor argument and Key use the same three-part concatenation and must
            ' stay in step.
            Dim objHeader As Header = New Header(
                sHeader.JobNumber.Trim +
                sHeader.CRNumber.Trim +
                sHeader.UserID.Trim)

            With objHeader
                .Loading = True
                .Key =
                    sHeader.JobNumber.Trim +
                    sHeader.CRNumber.Trim +
                    sHeader.UserID.Trim
                .JobNumber = sHeader.JobNumber.Trim
                .CRNumber = sHeader.CRNumber.Trim
                .UserID = sHeader.UserID.Trim
                .UCRID = sHeader.UCRID.Trim
                .UCRDate = sHeader.UCRDate.Trim
                .UCRSequence = sHeader.UCRSequence.Trim
                .DeclarantID = sHeader.DeclarantID.Trim
                .IssuingAuthorityID = sHeader.IssuingAuthorityID.Trim
                .MessageType = sHeader.MessageType.Trim
                .DeclarationType = sHeader.DeclarationType.Trim
                .ApplicationType = sHeader.ApplicationType.Trim
                .DeclarationIndicator = sHeader.DeclarationIndicator
                .PreviousPermitNumber = sHeader.PreviousPermitNumber.Trim
                .CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1.Trim
                .CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2.Trim
                .CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3.Trim
                .CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4.Trim
                .CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5.Trim
                .AdditionalRecipientID1 = sHeader.AdditionalRecipientID1.Trim
                .AdditionalRecipientID2 = sHeader.AdditionalRecipientID2.Trim
                .AdditionalRecipientID3 = sHeader.AdditionalRecipientID3.Trim
                .BankerGuaranteeCode = sHeader.BankerGuaranteeCode.Trim
                .CancellationReasonCode = sHeader.CancellationReasonCode.Trim
                .StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
                .SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
                .WithCOIndicator = sHeader.WithCOIndicator
                .CompleteIndicator = sHeader.CompleteIndicator
                .TaskID = sHeader.TaskID.Trim
                .TimeStamp = sHeader.TimeStamp
                .SubmissionDatetime = sHeader.SubmissionDatetime
                .DutyExemptionIndicator = sHeader.DutyExemptionIndicator
                .Loading = False
            End With
            ' Added only after every field is set and Loading is False, so listeners receive a
            ' complete record.
            Add(objHeader)
            sHeader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub Load(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objHeaderDC As Interfaces.IHeader = New HeaderDC
            Dim sHeader As Structures.structHeader =
                objHeaderDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objHeaderDC = Nothing
            ' The four-part key includes MessageType, for example "J1C2U3M4".
            Dim objHeader As Header = New Header(
                sHeader.JobNumber.Trim +
                sHeader.CRNumber.Trim +
                sHeader.UserID.Trim +
                sHeader.MessageType.Trim)

            With objHeader
                .Loading = True
                .Key =
                    sHeader.JobNumber.Trim +
                    sHeader.CRNumber.Trim +
                    sHeader.UserID.Trim +
                    sHeader.MessageType.Trim
                .JobNumber = sHeader.JobNumber.Trim
                .CRNumber = sHeader.CRNumber.Trim
                .UserID = sHeader.UserID.Trim
                .UCRID = sHeader.UCRID.Trim
                .UCRDate = sHeader.UCRDate.Trim
                .UCRSequence = sHeader.UCRSequence.Trim
                .DeclarantID = sHeader.DeclarantID.Trim
                .IssuingAuthorityID = sHeader.IssuingAuthorityID.Trim
                .MessageType = sHeader.MessageType.Trim
                .DeclarationType = sHeader.DeclarationType.Trim
                .ApplicationType = sHeader.ApplicationType.Trim
                .DeclarationIndicator = sHeader.DeclarationIndicator
                .PreviousPermitNumber = sHeader.PreviousPermitNumber.Trim
                .CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1.Trim
                .CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2.Trim
                .CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3.Trim
                .CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4.Trim
                .CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5.Trim
                .AdditionalRecipientID1 = sHeader.AdditionalRecipientID1.Trim
                .AdditionalRecipientID2 = sHeader.AdditionalRecipientID2.Trim
                .AdditionalRecipientID3 = sHeader.AdditionalRecipientID3.Trim
                .BankerGuaranteeCode = sHeader.BankerGuaranteeCode.Trim
                .CancellationReasonCode = sHeader.CancellationReasonCode.Trim
                .StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
                .SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
                .WithCOIndicator = sHeader.WithCOIndicator
                .CompleteIndicator = sHeader.CompleteIndicator
                .TaskID = sHeader.TaskID.Trim
                .TimeStamp = sHeader.TimeStamp
                .SubmissionDatetime = sHeader.SubmissionDatetime
                .DutyExemptionIndicator = sHeader.DutyExemptionIndicator
                .Loading = False
            End With
            Add(objHeader)
            sHeader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String)

        ' Clear raises a reset ListChanged before the reload. If Load throws, the list stays
        ' empty.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub
    Public Sub Refresh(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String, ByVal strMessageType As String)

        Clear()
        Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
    ''' <summary>
    ''' Returning True lets BindingList.Find reach FindCore. Otherwise Find throws
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' prop is ignored. The match always uses the four fields joined together and compared in
    ''' lower case, without trimming. The first matching index is returned, or -1 when none
    ''' match.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            For index As Integer = 0 To Count - 1
                ' For example, a record with "J1", "C2", "U3" and "M4" matches the key
                ' "j1c2u3m4" or "J1C2U3M4". A key that is Nothing throws, and a key that is
                ' not a String cannot be cast.
                If Items(index).JobNumber.ToLower +
                   Items(index).CRNumber.ToLower +
                   Items(index).UserID.ToLower +
                   Items(index).MessageType.ToLower =
                   CType(key, String).ToLower Then

                    Return index
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns a trimmed copy of the first record whose four-part key matches, compared in
    ''' lower case. Changing the returned object does not change the record in the list.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Header
        ' Created up front, so a key with no match returns an empty Header rather than
        ' Nothing. Callers must check its fields to tell a miss from a hit.
        Dim objHeader As New Header
        Try
            Dim objItem As Header
            For Each objItem In Me
                ' & and + both concatenate Strings here, so this matches the same key form as
                ' FindCore.
                If objItem.JobNumber.ToLower & objItem.CRNumber.ToLower & objItem.UserID.ToLower & objItem.MessageType.ToLower = CType(key, String).ToLower Then
                    With objHeader
                        ' Key and Loading are not copied, so the returned Header keeps
                        ' whatever defaults its parameterless constructor sets.
                        .JobNumber = objItem.JobNumber.Trim
                        .CRNumber = objItem.CRNumber.Trim
                        .UserID = objItem.UserID.Trim
                        .UCRID = objItem.UCRID.Trim
                        .UCRDate = objItem.UCRDate.Trim
                        .UCRSequence = objItem.UCRSequence.Trim
                        .DeclarantID = objItem.DeclarantID.Trim
                        .IssuingAuthorityID = objItem.IssuingAuthorityID.Trim
                        .MessageType = objItem.MessageType.Trim
                        .DeclarationType = objItem.DeclarationType.Trim
                        .ApplicationType = objItem.ApplicationType.Trim
                        .DeclarationIndicator = objItem.DeclarationIndicator
                        .PreviousPermitNumber = objItem.PreviousPermitNumber.Trim
                        .CertificateAdditionalInformation1 = objItem.CertificateAdditionalInformation1.Trim
                        .CertificateAdditionalInformation2 = objItem.CertificateAdditionalInformation2.Trim
                        .CertificateAdditionalInformation3 = objItem.CertificateAdditionalInformation3.Trim
                        .CertificateAdditionalInformation4 = objItem.CertificateAdditionalInformation4.Trim
                        .CertificateAdditionalInformation5 = objItem.CertificateAdditionalInformation5.Trim
                        .AdditionalRecipientID1 = objItem.AdditionalRecipientID1.Trim
                        .AdditionalRecipientID2 = objItem.AdditionalRecipientID2.Trim
                        .AdditionalRecipientID3 = objItem.AdditionalRecipientID3.Trim
                        .BankerGuaranteeCode = objItem.BankerGuaranteeCode.Trim
                        .CancellationReasonCode = objItem.CancellationReasonCode.Trim
                        .StrategicGoodsIndicator = objItem.StrategicGoodsIndicator
                        .SeastoreGoodsIndicator = objItem.SeastoreGoodsIndicator
                        .WithCOIndicator = objItem.WithCOIndicator
                        .CompleteIndicator = objItem.CompleteIndicator
                        .TaskID = objItem.TaskID.Trim
                        .TimeStamp = objItem.TimeStamp
                        .SubmissionDatetime = objItem.SubmissionDatetime
                        .DutyExemptionIndicator = objItem.DutyExemptionIndicator
                    End With
                    ' Stops at the first match. Later records with the same key are never
                    ' returned.
                    Exit For
                End If
            Next
            Return objHeader
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
''' <summary>
''' Plain list of header records, loaded the same way as HeaderList but raising no change
''' notifications.
''' </summary>
Public Class Headers : Inherits List(Of Header)

    ''' <summary>
    ''' With blnLoad = False the list starts empty and can be filled later through Refresh.
    ''' </summary>
    Public Sub New( _
                ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
    Public Sub New( _
                ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                  ByVal strMessageType As String, _
                Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID, strMessageType)
        End If
    End Sub
    Private Sub Load(
           ByVal strJobNumber As String, ByVal strCRNumber As String,
           ByVal strUserID As String)
        Try
            Dim objHeaderDC As Interfaces.IHeader = New HeaderDC
            Dim sHeader As Structures.structHeader =
                objHeaderDC.Load(strJobNumber, strCRNumber, strUserID)
            objHeaderDC = Nothing
            ' The constructor argument and Key use the same three-part concatenation and must
            ' stay in step.
            Dim objUCRB As Header = New Header(
                sHeader.JobNumber.Trim +
                sHeader.CRNumber.Trim +
                sHeader.UserID.Trim)

            ' Every field is assigned between Loading = True and Loading = False. Put any new
            ' field inside this span.
            With objUCRB
                .Loading = True
                .Key =
                    sHeader.JobNumber.Trim +
                    sHeader.CRNumber.Trim +
                    sHeader.UserID.Trim
                .JobNumber = sHeader.JobNumber.Trim
                .CRNumber = sHeader.CRNumber.Trim
                .UserID = sHeader.UserID.Trim
                .UCRID = sHeader.UCRID.Trim
                .UCRDate = sHeader.UCRDate.Trim
                .UCRSequence = sHeader.UCRSequence.Trim
                .DeclarantID = sHeader.DeclarantID.Trim
                .IssuingAuthorityID = sHeader.IssuingAuthorityID.Trim
                .MessageType = sHeader.MessageType.Trim
                .DeclarationType = sHeader.DeclarationType.Trim
                .ApplicationType = sHeader.ApplicationType.Trim
                .DeclarationIndicator = sHeader.DeclarationIndicator
                .PreviousPermitNumber = sHeader.PreviousPermitNumber.Trim
                .CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1.Trim
                .CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2.Trim
                .CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3.Trim
                .CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4.Trim
                .CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5.Trim
                .AdditionalRecipientID1 = sHeader.AdditionalRecipientID1.Trim
                .AdditionalRecipientID2 = sHeader.AdditionalRecipientID2.Trim
                .AdditionalRecipientID3 = sHeader.AdditionalRecipientID3.Trim
                .BankerGuaranteeCode = sHeader.BankerGuaranteeCode.Trim
                .CancellationReasonCode = sHeader.CancellationReasonCode.Trim
                .StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
                .SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
                .WithCOIndicator = sHeader.WithCOIndicator
                .CompleteIndicator = sHeader.CompleteIndicator
                .TaskID = sHeader.TaskID.Trim
                .TimeStamp = sHeader.TimeStamp
                .SubmissionDatetime = sHeader.SubmissionDatetime
                .DutyExemptionIndicator = sHeader.DutyExemptionIndicator
                .Loading = False
            End With
            Add(objUCRB)
            sHeader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub Load(
            ByVal strJobNumber As String, ByVal strCRNumber As String,
            ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objHeaderDC As Interfaces.IHeader = New HeaderDC
            Dim sHeader As Structures.structHeader =
                objHeaderDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objHeaderDC = Nothing
            ' The four-part key includes MessageType, for example "J1C2U3M4".
            Dim objUCRB As Header = New Header(
                sHeader.JobNumber.Trim +
                sHeader.CRNumber.Trim +
                sHeader.UserID.Trim +
                sHeader.MessageType.Trim)

            With objUCRB
                .Loading = True
                .Key =
                    sHeader.JobNumber.Trim +
                    sHeader.CRNumber.Trim +
                    sHeader.UserID.Trim +
                    sHeader.MessageType.Trim
                .JobNumber = sHeader.JobNumber.Trim
                .CRNumber = sHeader.CRNumber.Trim
                .UserID = sHeader.UserID.Trim
                .UCRID = sHeader.UCRID.Trim
                .UCRDate = sHeader.UCRDate.Trim
                .UCRSequence = sHeader.UCRSequence.Trim
                .DeclarantID = sHeader.DeclarantID.Trim
                .IssuingAuthorityID = sHeader.IssuingAuthorityID.Trim
                .MessageType = sHeader.MessageType.Trim
                .DeclarationType = sHeader.DeclarationType.Trim
                .ApplicationType = sHeader.ApplicationType.Trim
                .DeclarationIndicator = sHeader.DeclarationIndicator
                .PreviousPermitNumber = sHeader.PreviousPermitNumber.Trim
                .CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1.Trim
                .CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2.Trim
                .CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3.Trim
                .CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4.Trim
                .CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5.Trim
                .AdditionalRecipientID1 = sHeader.AdditionalRecipientID1.Trim
                .AdditionalRecipientID2 = sHeader.AdditionalRecipientID2.Trim
                .AdditionalRecipientID3 = sHeader.AdditionalRecipientID3.Trim
                .BankerGuaranteeCode = sHeader.BankerGuaranteeCode.Trim
                .CancellationReasonCode = sHeader.CancellationReasonCode.Trim
                .StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
                .SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
                .WithCOIndicator = sHeader.WithCOIndicator
                .CompleteIndicator = sHeader.CompleteIndicator
                .TaskID = sHeader.TaskID.Trim
                .TimeStamp = sHeader.TimeStamp
                .SubmissionDatetime = sHeader.SubmissionDatetime
                .DutyExemptionIndicator = sHeader.DutyExemptionIndicator
                .Loading = False
            End With
            Add(objUCRB)
            sHeader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh(
             ByVal strJobNumber As String, ByVal strCRNumber As String,
             ByVal strUserID As String)
        ' The list is emptied before the reload. If Load throws, it stays empty.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
    Public Sub Refresh(
         ByVal strJobNumber As String, ByVal strCRNumber As String,
         ByVal strUserID As String, ByVal strMessageType As String)
        Clear()
        Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            For index As Integer = 0 To Count - 1
                If Item(index).JobNumber.ToLower +
                   Item(index).CRNumber.ToLower +
                   Item(index).UserID.ToLower +
                   Item(index).MessageType.ToLower =
                   CType(key, String).ToLower Then

                    Return index
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns a trimmed copy of the first record whose four-part key matches, compared in
    ''' lower case, or an empty Header when none match.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Header
        Dim objHeader As New Header
        Try
            Dim objItem As Header
            For Each objItem In Me
                ' Entries that are Nothing are skipped, so they never cause a
                ' NullReferenceException during the search.
                If objItem IsNot Nothing Then
                    If objItem.JobNumber.ToLower +
                       objItem.CRNumber.ToLower +
                       objItem.UserID.ToLower +
                       objItem.MessageType.ToLower =
                       CType(key, String).ToLower Then
                        With objHeader
                            .JobNumber = objItem.JobNumber.Trim
                            .CRNumber = objItem.CRNumber.Trim
                            .UserID = objItem.UserID.Trim
                            .UCRID = objItem.UCRID.Trim
                            .UCRDate = objItem.UCRDate.Trim
                            .UCRSequence = objItem.UCRSequence.Trim
                            .DeclarantID = objItem.DeclarantID.Trim
                            .IssuingAuthorityID = objItem.IssuingAuthorityID.Trim
                            .MessageType = objItem.MessageType.Trim
                            .DeclarationType = objItem.DeclarationType.Trim
                            .ApplicationType = objItem.ApplicationType.Trim
                            .DeclarationIndicator = objItem.DeclarationIndicator
                            .PreviousPermitNumber = objItem.PreviousPermitNumber.Trim
                            .CertificateAdditionalInformation1 = objItem.CertificateAdditionalInformation1.Trim
                            .CertificateAdditionalInformation2 = objItem.CertificateAdditionalInformation2.Trim
                            .CertificateAdditionalInformation3 = objItem.CertificateAdditionalInformation3.Trim
                            .CertificateAdditionalInformation4 = objItem.CertificateAdditionalInformation4.Trim
                            .CertificateAdditionalInformation5 = objItem.CertificateAdditionalInformation5.Trim
                            .AdditionalRecipientID1 = objItem.AdditionalRecipientID1.Trim
                            .AdditionalRecipientID2 = objItem.AdditionalRecipientID2.Trim
                            .AdditionalRecipientID3 = objItem.AdditionalRecipientID3.Trim
                            .BankerGuaranteeCode = objItem.BankerGuaranteeCode.Trim
                            .CancellationReasonCode = objItem.CancellationReasonCode.Trim
                            .StrategicGoodsIndicator = objItem.StrategicGoodsIndicator
                            .SeastoreGoodsIndicator = objItem.SeastoreGoodsIndicator
                            .WithCOIndicator = objItem.WithCOIndicator
                            .CompleteIndicator = objItem.CompleteIndicator
                            .TaskID = objItem.TaskID.Trim
                            .TimeStamp = objItem.TimeStamp
                            .SubmissionDatetime = objItem.SubmissionDatetime
                            .DutyExemptionIndicator = objItem.DutyExemptionIndicator
                        End With
                        ' Stops at the first match. Later records with the same key are never
                        ' returned.
                        Exit For
                    End If
                End If
            Next
            Return objHeader
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
