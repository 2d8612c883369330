' Keeps CertificateDetailsOthers records in a BindingList so bound controls see changes, filling
' it from the first table of the DataSet that CertificateDetailsOthersDC.LoadRecords returns for a
' job, CR number, user and details type. The loading constructor and Refresh both go through Load,
' which builds one object per row and appends it. Each record is identified by its trimmed job
' number, CR number and user ID followed by its sequence number. FindCore and GetItem match
' case-insensitively against that same text.
Option Strict On
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports QuareVel.DC

Public Class CertificateDetailsOthersList
    Inherits BindingList(Of CertificateDetailsOthers)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' With blnLoad False the list starts empty. With the default True the data layer is queried
    ''' here, so any load failure surfaces from New.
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
    ''' Rows are appended after any existing items, so a fresh list needs a Clear first, as Refresh
    ''' does. If a row fails to convert, the exception is rethrown and the rows added before it stay
    ''' in the list.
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


            ' Job_Number, CR_Number, User_ID, Details_Type, Details_Item, Task_ID and
            ' Sequence_Number must be non-null, because converting DBNull to String or Integer
            ' throws. An empty table leaves the list unchanged.
            For Each objRow In objDataSet.Tables(0).Rows

                objCertificateDetailsOthersO = Nothing
                ' The identifying text joins the values with no separator, e.g. job J1, CR C2,
                ' user U3 and sequence 4 give J1C2U34. Key receives the same value below.
                objCertificateDetailsOthersO = New CertificateDetailsOthers(CStr(CType(objRow.Item("Job_Number"), String)).Trim _
                                                                & CStr(CType(objRow.Item("CR_Number"), String)).Trim _
                                                                & CStr(CType(objRow.Item("User_ID"), String)).Trim _
                                                                & CInt(objRow.Item("Sequence_Number")).ToString _
                                                            )
                With objCertificateDetailsOthersO
                    ' Every property assignment sits between Loading = True and Loading = False,
                    ' so keep any added field inside this bracket.
                    .Loading = True

                    .Key = CStr(CType(objRow.Item("Job_Number"), String)).Trim & _
                            CStr(CType(objRow.Item("CR_Number"), String)).Trim & _
                            CStr(CType(objRow.Item("User_ID"), String)).Trim & _
                            CInt(objRow.Item("Sequence_Number")).ToString

                    .JobNumber = CStr(CType(objRow.Item("Job_Number"), String)).Trim
                    .CRNumber = CStr(CType(objRow.Item("CR_Number"), String)).Trim
                    .UserID = CStr(CType(objRow.Item("User_ID"), String)).Trim
                    ' Details_Type and Details_Item keep their padding, while job, CR, user and
                    ' task ID are trimmed.
                    .DetailsType = CStr(CType(objRow.Item("Details_Type"), String))
                    .SequenceNumber = CInt(objRow.Item("Sequence_Number"))
                    .DetailsItem = CStr(CType(objRow.Item("Details_Item"), String))
                    ' A null Complete_Indicator reads as False and a null Time_Stamp as
                    ' CalnoRixConstant.MinDate, so only these two columns may be empty.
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

                ' BindingList.Add raises ListChanged for each row, so a bound grid updates per
                ' record.
                Me.Add(objCertificateDetailsOthersO)
            Next
            objDataSet = Nothing
        Catch exp As Exception
            Throw exp
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Clear raises a reset notification before reloading. If the load throws, the list holds only
    ''' the rows read before the failure.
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

    ''' <summary>
    ''' Returning True lets IBindingList.Find call FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The prop argument is not consulted; every search matches the joined text. Because the stored
    ''' values were trimmed on load, key j1c2u34 finds the record built from J1, C2, U3 and 4. A
    ''' non-string key throws InvalidCastException, a null key throws NullReferenceException, and no
    ''' match returns -1.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim iCnt As Integer
        Try
            While iCnt < Count
                If (Items.Item(iCnt).JobNumber.ToLower & Items.Item(iCnt).CRNumber.ToLower & Items.Item(iCnt).UserID.ToLower & Items.Item(iCnt).SequenceNumber.ToString.ToLower = CType(key, String).ToLower) Then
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
    ''' Returns a detached copy of the first match, with Key not copied, so edits to the result do
    ''' not touch the list. When nothing matches, the result is a blank CertificateDetailsOthers
    ''' rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CertificateDetailsOthers
        Dim objCertificateDetailsOthersO As New CertificateDetailsOthers
        Dim objCertificateDetailsOthers As CertificateDetailsOthers

        Try
            For Each objCertificateDetailsOthers In Me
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
            Next
            GetItem = objCertificateDetailsOthersO
        Catch exp As Exception
            Throw exp
        End Try
    End Function


End Class
