' Two collection classes hold FeeMessageDetail objects read through the IFeeMessageDetail data
' component, one built on BindingList for data binding and one on List. In both, the constructor
' or Refresh calls Load, which fetches one structure for a job number, CR number and user ID,
' copies its trimmed fields into a new FeeMessageDetail and adds that item. Items are looked up by
' a key made of the job number, CR number and user ID joined with no separator and compared
' without regard to case. FindCore returns the position of a match, while GetItem returns a
' separate copy of it.
Imports QuareVel.Shared.Interfaces

''' <summary>
''' As a BindingList, this class raises list change notifications to bound controls, and the
''' overrides below let BindingList.Find reach FindCore.
''' </summary>
Public Class FeeMessageDetailList
    Inherits ComponentModel.BindingList(Of FeeMessageDetail)

    ''' <summary>
    ''' With blnLoad False the list starts empty and the three identifiers are not used; Refresh can
    ''' fill it later.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                    Optional ByVal blnLoad As Boolean = True)

        MyBase.New()

        If blnLoad = True Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Dim ifeedetail As IFeeMessageDetail
        Dim structFeeDetail As QuareVel.Shared.Structures.structFeeMessageDetail

        Dim feemessagedetail As FeeMessageDetail

        Try

            ' Each Load makes one call through the interface and gets back a single structure, not
            ' a set of rows.
            ifeedetail = New QuareVel.DC.FeeMessageDetailDC
            structFeeDetail = ifeedetail.Load(strJobNumber, strCRNumber, strUserID)
            ifeedetail = Nothing

            With structFeeDetail
                ' The key joins the trimmed parts, so job "J100", CR "CR7" and user "U1" give
                ' "J100CR7U1"; the same value is also assigned to Key below.
                feemessagedetail = New FeeMessageDetail(.JobNumber.Trim & .CRNumber.Trim() & .UserID.Trim())
            With feemessagedetail
                ' Loading is True only while the fields are copied in, so FeeMessageDetail can
                ' tell these assignments apart from later edits.
                .Loading = True
                .Key = structFeeDetail.JobNumber.Trim() & structFeeDetail.CRNumber.Trim() & structFeeDetail.UserID.Trim()
                .JobNumber = structFeeDetail.JobNumber.Trim()
                .CRNumber = structFeeDetail.CRNumber.Trim()
                .UserID = structFeeDetail.UserID.Trim()
                .ReferenceID = structFeeDetail.ReferenceID.Trim
                .FeeAmount = structFeeDetail.FeeAmount
                .FeeCurrencyCode = structFeeDetail.FeeCurrencyCode.Trim
                .FeeDate = structFeeDetail.FeeDate
                .FeeRemarks1 = structFeeDetail.FeeRemarks1.Trim
                .FeeRemarks2 = structFeeDetail.FeeRemarks2.Trim
                .CompleteIndicator = structFeeDetail.CompleteIndicator
                .TaskID = structFeeDetail.TaskID.Trim
                .TimeStamp = structFeeDetail.TimeStamp
                .Loading = False
            End With

            ' Exactly one item is added on each Load, so calling Load twice without clearing would
            ' leave two items with the same key.
            Me.Add(feemessagedetail)
            End With

            structFeeDetail = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' Clearing first keeps Refresh from adding a second copy of the same record; if Load then
        ' throws, the list stays empty.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub
    ''' <summary>
    ''' BindingList.Find calls FindCore only when this returns True and otherwise throws
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The prop argument is ignored; every search matches on the joined job, CR and user key.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                                ByVal key As Object) As Integer
        Dim intCount As Integer

        Try
            'Look through all items
            For intCount = 0 To Me.Count - 1

                ' Both sides are lowercased, so key "j100cr7u1" matches an item with "J100", "CR7"
                ' and "U1". Stored parts are not trimmed here, but Load has already trimmed them.
                If Me.Items(intCount).JobNumber.ToLower & Me.Items(intCount).CRNumber.ToLower & Me.Items(intCount).UserID.ToLower = CStr(key).ToLower Then
                    Return intCount
                End If

            Next

            ' Returns -1 when no item matches, which includes an empty list.
            Return -1 'Not Found

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Matches the same way as FindCore but returns a new object built from the found item, so
    ''' edits to the result do not change the item in the list.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As FeeMessageDetail

        ' If nothing matches, this new FeeMessageDetail from the parameterless constructor is
        ' returned unchanged rather than Nothing.
        Dim feemessagedetail As New FeeMessageDetail

        Try
            For Each f As FeeMessageDetail In Me

                If f.JobNumber.ToLower & f.CRNumber.Tolower & f.UserID.ToLower = CStr(key).ToLower Then

                    feemessagedetail.JobNumber = f.JobNumber.Trim
                    feemessagedetail.CRNumber = f.CRNumber.Trim
                    feemessagedetail.UserID = f.UserID.Trim
                    feemessagedetail.ReferenceID = f.ReferenceID.Trim
                    feemessagedetail.FeeAmount = f.FeeAmount
                    feemessagedetail.FeeCurrencyCode = f.FeeCurrencyCode.Trim
                    feemessagedetail.FeeDate = f.FeeDate
                    feemessagedetail.FeeRemarks1 = f.FeeRemarks1
                    feemessagedetail.FeeRemarks2 = f.FeeRemarks2
                    feemessagedetail.CompleteIndicator = f.CompleteIndicator
                    feemessagedetail.TaskID = f.TaskID.Trim
                    feemessagedetail.TimeStamp = f.TimeStamp

                    Exit For

                End If
            Next

            Return feemessagedetail

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class


''' <summary>
''' Repeats FeeMessageDetailList on top of List(Of T), so it raises no binding notifications when
''' items are added or cleared.
''' </summary>
Public Class FeeMessageDetails
    Inherits List(Of FeeMessageDetail)

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                    Optional ByVal blnLoad As Boolean = True)

        MyBase.New()

        If blnLoad = True Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Dim ifeedetail As IFeeMessageDetail
        Dim structFeeDetail As QuareVel.Shared.Structures.structFeeMessageDetail

        Dim feemessagedetail As FeeMessageDetail

        Try

            ifeedetail = New QuareVel.DC.FeeMessageDetailDC
            structFeeDetail = ifeedetail.Load(strJobNumber, strCRNumber, strUserID)
            ifeedetail = Nothing

            With structFeeDetail
                ' Builds the key the same way as FeeMessageDetailList: trimmed job, CR and user ID
                ' joined with no separator.
                feemessagedetail = New FeeMessageDetail(.JobNumber.Trim & .CRNumber.Trim() & .UserID.Trim())
                With feemessagedetail
                    .Loading = True
                    .Key = structFeeDetail.JobNumber.Trim() & structFeeDetail.CRNumber.Trim() & structFeeDetail.UserID.Trim()
                    .JobNumber = structFeeDetail.JobNumber.Trim()
                    .CRNumber = structFeeDetail.CRNumber.Trim()
                    .UserID = structFeeDetail.UserID.Trim()
                    .ReferenceID = structFeeDetail.ReferenceID.Trim
                    .FeeAmount = structFeeDetail.FeeAmount
                    .FeeCurrencyCode = structFeeDetail.FeeCurrencyCode.Trim
                    .FeeDate = structFeeDetail.FeeDate
                    .FeeRemarks1 = structFeeDetail.FeeRemarks1.Trim
                    .FeeRemarks2 = structFeeDetail.FeeRemarks2.Trim
                    .CompleteIndicator = structFeeDetail.CompleteIndicator
                    .TaskID = structFeeDetail.TaskID.Trim
                    .TimeStamp = structFeeDetail.TimeStamp
                    .Loading = False
                End With

                Me.Add(feemessagedetail)
            End With

            structFeeDetail = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' Clears before reloading so the single record is not added twice.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub
    ''' <summary>
    ''' With List(Of T) as the base this is an ordinary protected member rather than an override, so
    ''' no framework search calls it.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Like SupportsSearchingCore, this is not an override here and can be reached only from this
    ''' class or a subclass.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                                ByVal key As Object) As Integer
        Dim intCount As Integer

        Try
            'Look through all items
            For intCount = 0 To Me.Count - 1

                ' The matching rule is the same lowercase join of the three parts used by the
                ' other class.
                If Me.Item(intCount).JobNumber.ToLower & Me.Item(intCount).CRNumber.ToLower & Me.Item(intCount).UserID.ToLower = CStr(key).ToLower Then
                    Return intCount
                End If

            Next

            Return -1 'Not Found

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As FeeMessageDetail

        ' If no item matches, this default instance is what comes back.
        Dim feemessagedetail As New FeeMessageDetail

        Try
            With Me
                For Each f As FeeMessageDetail In Me

                    If f.JobNumber.ToLower & f.CRNumber.Tolower & f.UserID.ToLower = CStr(key).ToLower Then

                        feemessagedetail.JobNumber = f.JobNumber.Trim
                        feemessagedetail.CRNumber = f.CRNumber.Trim
                        feemessagedetail.UserID = f.UserID.Trim
                        feemessagedetail.ReferenceID = f.ReferenceID.Trim
                        feemessagedetail.FeeAmount = f.FeeAmount
                        feemessagedetail.FeeCurrencyCode = f.FeeCurrencyCode.Trim
                        feemessagedetail.FeeDate = f.FeeDate
                        feemessagedetail.FeeRemarks1 = f.FeeRemarks1.Trim
                        feemessagedetail.FeeRemarks2 = f.FeeRemarks2.Trim
                        feemessagedetail.CompleteIndicator = f.CompleteIndicator
                        feemessagedetail.TaskID = f.TaskID.Trim
                        feemessagedetail.TimeStamp = f.TimeStamp

                        Exit For

                    End If
                Next
            End With
            ' The result is a detached copy with trimmed text fields, not a reference into the
            ' list.
            Return feemessagedetail

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
