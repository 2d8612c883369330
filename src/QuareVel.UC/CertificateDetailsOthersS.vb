' Keeps CertificateDetailsOthers records in a plain List, filled from the first table of the
' DataSet that CertificateDetailsOthersDC.LoadRecords returns for a job, CR number, user and
' details type. The loading constructor and Refresh both build one object per row through Load,
' and AddItems merges another list in. Lookups compare case-insensitive joined text: GetItem and
' FindCore match job, CR, user and sequence number, while GetTypeOfCertificateDetailsOthers
' filters on job, CR, user and details type. GetItem and GetTypeOfCertificateDetailsOthers hand
' back detached copies, so changes to their results do not reach this list.
Option Strict On
Option Explicit On
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports QuareVel.DC

Public Class CertificateDetailsOthersS
    Inherits List(Of CertificateDetailsOthers)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' With blnLoad False the list starts empty, ready for AddItems or manual adds. Otherwise the
    ''' data layer is queried here and any failure surfaces from New.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strDetailsType As String, _
                    Optional ByVal blnLoad As Boolean = True)


        If blnLoad Then
            Load(strJobNumber _
                    , strCRNumber _
                    , strUserID _
                    , strDetailsType _
                )

        End If

    End Sub

#Region "Private methods"
    ''' <summary>
    ''' Appends to whatever the list already holds, so Refresh clears first. If a row fails to
    ''' convert, the exception propagates and earlier rows stay added.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strDetailsType As String)
        Dim objCertificateDetailsOthersO As CertificateDetailsOthers
        Dim objRow As DataRow
        Dim objCertificateDetailsOthersDC As ICertificateDetailsOthers
        Dim objDataSet As DataSet

        Try
            objCertificateDetailsOthersDC = New CertificateDetailsOthersDC
            objDataSet = objCertificateDetailsOthersDC.LoadRecords(strJobNumber, strCRNumber, strUserID, strDetailsType)
            objCertificateDetailsOthersDC = Nothing


            ' Only the first table is read. Job_Number, CR_Number, User_ID, Details_Type,
            ' Details_Item, Task_ID and Sequence_Number must be non-null, as converting DBNull to
            ' String or Integer throws; Complete_Indicator and Time_Stamp are checked for null
            ' below.
            For Each objRow In objDataSet.Tables(0).Rows

                objCertificateDetailsOthersO = Nothing
                ' The identifying text joins trimmed job, CR and user with the decimal sequence
                ' and no separator, e.g. J1, C2, U3 and 4 give J1C2U34. Key receives the same
                ' value.
                objCertificateDetailsOthersO = New CertificateDetailsOthers(CStr(CType(objRow.Item("Job_Number"), String)).Trim _
                                                                & CStr(CType(objRow.Item("CR_Number"), String)).Trim _
                                                                & CStr(CType(objRow.Item("User_ID"), String)).Trim _
                                                                & CInt(objRow.Item("Sequence_Number")).ToString _
                                                            )
                With objCertificateDetailsOthersO
                    ' All property assignments sit between Loading = True and Loading = False, so
                    ' keep any added field inside.
                    .Loading = True

                    .Key = CStr(CType(objRow.Item("Job_Number"), String)).Trim & _
                            CStr(CType(objRow.Item("CR_Number"), String)).Trim & _
                            CStr(CType(objRow.Item("User_ID"), String)).Trim & _
                            CInt(objRow.Item("Sequence_Number")).ToString

                    .JobNumber = CStr(CType(objRow.Item("Job_Number"), String)).Trim
                    .CRNumber = CStr(CType(objRow.Item("CR_Number"), String)).Trim
                    .UserID = CStr(CType(objRow.Item("User_ID"), String)).Trim
                    ' Details_Type and Details_Item keep their padding, while job, CR, user and
                    ' task ID are trimmed. This matters for GetTypeOfCertificateDetailsOthers,
                    ' which compares DetailsType as stored.
                    .DetailsType = CStr(CType(objRow.Item("Details_Type"), String))
                    .SequenceNumber = CInt(objRow.Item("Sequence_Number"))
                    .DetailsItem = CStr(CType(objRow.Item("Details_Item"), String))
                    ' A null indicator reads as False and a null time stamp as
                    ' CalnoRixConstant.MinDate.
                    If IsDBNull(objRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = CBool(objRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = CStr(CType(objRow.Item("Task_ID"), String).Trim)
                    If IsDBNull(objRow.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = CDate(objRow.Item("Time_Stamp"))
                    End If

                    .Loading = False
                End With

                Me.Add(objCertificateDetailsOthersO)
            Next
            objDataSet = Nothing
        Catch exp As Exception
            Throw exp
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Appends the same object references, not copies, so the two lists share records; Nothing
    ''' entries are skipped. Passing Nothing for the list itself throws.
    ''' </summary>
    Public Sub AddItems(ByVal objCertificateDetailsOthersS As CertificateDetailsOthersS)
        Dim _objCertificateDetailsOthersO As CertificateDetailsOthers

        Try
            For Each _objCertificateDetailsOthersO In objCertificateDetailsOthersS
                If Not (_objCertificateDetailsOthersO Is Nothing) Then
                    Me.Add(_objCertificateDetailsOthersO)
                End If
            Next
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Empties the list and reloads it for the new arguments. A failed load leaves only the rows
    ''' read before the error.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal strDetailsType As String)
        'Clear the existing items
        Me.Clear()
        'Now load data
        Load(strJobNumber _
                , strCRNumber _
                , strUserID _
                , strDetailsType _
            )

    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first record whose lowercased job, CR, user and sequence text
    ''' equals the lowercased key, or -1 if none does. The prop argument is not consulted. A
    ''' non-string key throws, and so does a Nothing entry in the list.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim iCnt As Integer
        Try
            While iCnt < Count
                If (Me(iCnt).JobNumber.ToLower & Me(iCnt).CRNumber.ToLower & Me(iCnt).UserID.ToLower & Me(iCnt).SequenceNumber.ToString.ToLower = CType(key, String).ToLower) Then
                    Return (iCnt)
                End If
                iCnt += 1
            End While
            Return (-1)
        Catch exp As Exception
            Throw exp
        End Try
    End Function


    ''' <summary>
    ''' Returns a new copy of the first matching record, skipping Nothing entries; Key is not
    ''' copied. With no match the result is a blank CertificateDetailsOthers, never Nothing, so a
    ''' miss cannot be detected by testing for Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CertificateDetailsOthers
        Dim objCertificateDetailsOthersO As New CertificateDetailsOthers
        Dim objCertificateDetailsOthers As CertificateDetailsOthers

        Try
            For Each objCertificateDetailsOthers In Me
                If Not (objCertificateDetailsOthers Is Nothing) Then
                    If ((objCertificateDetailsOthers.JobNumber.ToLower & objCertificateDetailsOthers.CRNumber.ToLower & objCertificateDetailsOthers.UserID.ToLower & objCertificateDetailsOthers.SequenceNumber.ToString.ToLower) = CType(key, String).ToLower) Then
                        With objCertificateDetailsOthersO
                            .JobNumber = objCertificateDetailsOthers.JobNumber.Trim
                            .CRNumber = objCertificateDetailsOthers.CRNumber.Trim
                            .UserID = objCertificateDetailsOthers.UserID.Trim
                            .DetailsType = objCertificateDetailsOthers.DetailsType
                            .SequenceNumber = objCertificateDetailsOthers.SequenceNumber
                            .DetailsItem = objCertificateDetailsOthers.DetailsItem
                            .CompleteIndicator = objCertificateDetailsOthers.CompleteIndicator
                            .TaskID = objCertificateDetailsOthers.TaskID
                            .TimeStamp = objCertificateDetailsOthers.TimeStamp
                        End With
                        Exit For
                    End If
                End If
            Next
            GetItem = objCertificateDetailsOthersO
        Catch exp As Exception
            Throw exp
        End Try
    End Function


    ''' <summary>
    ''' Returns a new list of copies of every record for the given job, CR, user and details type,
    ''' or an empty list if none match. The comparison is case-insensitive on the joined text.
    ''' Arguments are not trimmed while the stored job, CR and user are, so padded arguments miss,
    ''' and a Nothing argument throws.
    ''' </summary>
    Public Function GetTypeOfCertificateDetailsOthers( _
                                    ByVal strJobNumber As String, _
                                    ByVal strCRNumber As String, _
                                    ByVal strUserID As String, _
                                    ByVal strDetailsType As String _
                        ) As CertificateDetailsOthersS

        Dim objCertificateDetailsOthersO As CertificateDetailsOthersS
        Dim objCertificateDetailsOthers As CertificateDetailsOthers
        Dim objCertificateDetailsOthersSingle As CertificateDetailsOthers

        Try
            objCertificateDetailsOthersO = New CertificateDetailsOthersS
            For Each objCertificateDetailsOthers In Me
                If Not (objCertificateDetailsOthers Is Nothing) Then
                    If ((objCertificateDetailsOthers.JobNumber.ToLower _
                            & objCertificateDetailsOthers.CRNumber.ToLower _
                            & objCertificateDetailsOthers.UserID.ToLower _
                            & objCertificateDetailsOthers.DetailsType.ToString.ToLower) _
                            = (strJobNumber.ToLower _
                                    & strCRNumber.ToLower _
                                    & strUserID.ToLower _
                                    & strDetailsType.ToLower _
                                   ) _
                        ) Then
                        ' Each match is copied field by field, leaving Key unset, so the result
                        ' list is independent of this one.
                        objCertificateDetailsOthersSingle = New CertificateDetailsOthers
                        With objCertificateDetailsOthersSingle
                            .JobNumber = objCertificateDetailsOthers.JobNumber.Trim
                            .CRNumber = objCertificateDetailsOthers.CRNumber.Trim
                            .UserID = objCertificateDetailsOthers.UserID.Trim
                            .DetailsType = objCertificateDetailsOthers.DetailsType
                            .SequenceNumber = objCertificateDetailsOthers.SequenceNumber
                            .DetailsItem = objCertificateDetailsOthers.DetailsItem
                            .CompleteIndicator = objCertificateDetailsOthers.CompleteIndicator
                            .TaskID = objCertificateDetailsOthers.TaskID
                            .TimeStamp = objCertificateDetailsOthers.TimeStamp
                        End With

                        objCertificateDetailsOthersO.Add(objCertificateDetailsOthersSingle)
                        objCertificateDetailsOthersSingle = Nothing

                    End If
                End If

            Next
            GetTypeOfCertificateDetailsOthers = objCertificateDetailsOthersO
        Catch exp As Exception
            Throw exp
        End Try
    End Function

End Class
