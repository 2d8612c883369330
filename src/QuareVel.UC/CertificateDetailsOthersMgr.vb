' Keeps one shared, keyed cache of CertificateDetailsOthers records, loaded through
' CertificateDetailsOthersDC.LoadRecords and stored in DictionaryBase's hashtable under each
' record's Key. GetInstance creates and loads the single instance on first use. Refresh empties
' and refills that same instance, while Add, Item and Remove work on the stored keys. Option
' Strict Off lets Item return the dictionary's Object values as CertificateDetailsOthers without
' an explicit cast.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports QuareVel.DC

Public Class CertificateDetailsOthersMgr
    Inherits System.Collections.DictionaryBase

#Region "Class level variables/objects"
    ''' <summary>
    ''' This field is shared by every caller in the application domain. GetInstance sets it once,
    ''' and nothing here resets it.
    ''' </summary>
    Private Shared mobjCertificateDetailsOthersMgr As CertificateDetailsOthersMgr
#End Region

#Region "Constructor/Destructor"
    ''' <summary>
    ''' Only the first call's arguments are used to load. Later calls return the same instance
    ''' whatever they pass, so switching job, CR, user or details type needs Refresh.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, _
                                    ByVal strCRNumber As String, _
                                    ByVal strUserID As String, _
                                    ByVal strDetailsType As String) As CertificateDetailsOthersMgr
        If mobjCertificateDetailsOthersMgr Is Nothing Then
            mobjCertificateDetailsOthersMgr = New CertificateDetailsOthersMgr( _
                                                strJobNumber:=strJobNumber, _
                                            strCRNumber:=strCRNumber, _
                                            strUserID:=strUserID, _
                                            strDetailsType:=strDetailsType _
                                            )
        End If

        GetInstance = mobjCertificateDetailsOthersMgr
    End Function

    ''' <summary>
    ''' Protected, so outside code must obtain the instance through GetInstance.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strDetailsType As String)
        'Load data
        Load(strJobNumber _
            , strCRNumber _
            , strUserID _
            , strDetailsType _
            )

    End Sub

#End Region

#Region "Public Methods"

    Public Sub Add(ByVal obj As CertificateDetailsOthers)
        ' Throws ArgumentException if a record with the same Key is already stored, and
        ' ArgumentNullException if Key is Nothing.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As CertificateDetailsOthers
        ' A missing key yields Nothing rather than an exception, since the backing store is a
        ' Hashtable.
        Item = Dictionary.Item(Key)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Uses the same row mapping as the list classes, but each record goes through this class's
    ''' Add. Two rows giving the same key text therefore make the load throw partway, leaving the
    ''' earlier rows stored.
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

            For Each objRow In objDataSet.Tables(0).Rows

                objCertificateDetailsOthersO = Nothing
                ' The key text is trimmed job, CR and user followed by the decimal sequence, e.g.
                ' J1, C2, U3 and 4 give J1C2U34. This text is both the constructor argument and
                ' the dictionary key.
                objCertificateDetailsOthersO = New CertificateDetailsOthers(CStr(CType(objRow.Item("Job_Number"), String)).Trim _
                                                                & CStr(CType(objRow.Item("CR_Number"), String)).Trim _
                                                                & CStr(CType(objRow.Item("User_ID"), String)).Trim _
                                                                & CInt(objRow.Item("Sequence_Number")).ToString _
                                                            )

                With objCertificateDetailsOthersO
                    .Loading = True
                    .Key = CStr(CType(objRow.Item("Job_Number"), String)).Trim & _
                            CStr(CType(objRow.Item("CR_Number"), String)).Trim & _
                            CStr(CType(objRow.Item("User_ID"), String)).Trim & _
                            CInt(objRow.Item("Sequence_Number")).ToString

                    .JobNumber = CStr(CType(objRow.Item("Job_Number"), String)).Trim
                    .CRNumber = CStr(CType(objRow.Item("CR_Number"), String)).Trim
                    .UserID = CStr(CType(objRow.Item("User_ID"), String)).Trim
                    .DetailsType = CStr(CType(objRow.Item("Details_Type"), String))
                    .SequenceNumber = CInt(objRow.Item("Sequence_Number"))
                    .DetailsItem = CStr(CType(objRow.Item("Details_Item"), String))
                    ' A null Complete_Indicator reads as False; the other non-time-stamp columns
                    ' must be non-null or their conversions throw.
                    If IsDBNull(objRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = CBool(objRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = CStr(CType(objRow.Item("Task_ID"), String).Trim)

                    If IsDBNull(objRow.Item("Time_Stamp")) Then
                        ' A null time stamp becomes CalnoRixConstant.MinDate instead of
                        ' failing the load.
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
    ''' Clears the hashtable and reloads it for the new arguments. The shared instance is reused, so
    ''' every caller holding it sees the new contents. A failed load leaves only the rows read
    ''' before the error.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal strDetailsType As String)

        'Clear the existing dictionary
        Dictionary.Clear()
        'Now load data
        Load(strJobNumber _
            , strCRNumber _
            , strUserID _
            , strDetailsType _
            )

    End Sub
End Class
