' Keeps a single shared dictionary of CertificateDetails, keyed by each object's Key and filled
' from CertificateDetailsDC rows for one job, CR number and user. GetInstance creates and loads it
' on the first call only. Later calls return that same instance whatever arguments they pass, so
' Refresh is the way to reload it for other values. Row mapping matches the list classes,
' including MinDate for a null Time_Stamp.
Option Explicit On
Option Strict On

Imports System.Collections
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities.CalnoRixConstant

Public Class CertificateDetailsMgr
    Inherits DictionaryBase
#Region " Singleton implementation "

    ''' <summary>
    ''' Shared across the application domain; nothing here clears it once it is set.
    ''' </summary>
    Private Shared mobjCertificateDetailsMgr As CertificateDetailsMgr

    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As CertificateDetailsMgr

        If mobjCertificateDetailsMgr Is Nothing Then
            mobjCertificateDetailsMgr = New CertificateDetailsMgr(strJobNumber, strCRNumber, strUserID)
        End If

        Return mobjCertificateDetailsMgr
    End Function

    ''' <summary>
    ''' Protected, so outside code must go through GetInstance; a derived class could still
    ''' construct its own instance.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub
#End Region
#Region " Collection Implementation "

    Public Sub Add(ByVal obj As CertificateDetails)
        ' The underlying Hashtable rejects a duplicate key with ArgumentException. If two rows
        ' yield the same composite key, Load stops at the second one.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As CertificateDetails
        ' Keys compare case-sensitively here, unlike the lowercased search in the list classes. A
        ' missing key returns Nothing.
        Item = CType(Dictionary.Item(Key), CertificateDetails)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Call Dictionary.Remove(Key)
    End Sub
#End Region

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objRow As DataRow
        Dim dsCertificateDetails As DataSet
        Dim objCertificateDetails As ICertificateDetails
        Dim objCertificateDetailsObject As CertificateDetails
        Dim strKey As String
        Dim objException As Exception

        Try
            objCertificateDetails = New DC.CertificateDetailsDC
            dsCertificateDetails = objCertificateDetails.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objCertificateDetails = Nothing

            ' Only the first table is read, and an empty table leaves the dictionary empty.
            For Each objRow In dsCertificateDetails.Tables(0).Rows
                ' Found record so set values
                strKey = Convert.ToString(objRow("Job_Number")).Trim & Convert.ToString(objRow("CR_Number")).Trim & Convert.ToString(objRow("User_ID")).Trim & Convert.ToInt32(objRow("Sequence_Number")).ToString
                objCertificateDetailsObject = New CertificateDetails(strKey)

                With objCertificateDetailsObject
                    .Loading = True
                    .Key = Convert.ToString(objRow("Job_Number")).Trim & _
                            Convert.ToString(objRow("CR_Number")).Trim & _
                            Convert.ToString(objRow("User_ID")).Trim & _
                            Convert.ToInt32(objRow("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(objRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objRow("CR_Number")).Trim
                    .UserID = Convert.ToString(objRow("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(objRow("Sequence_Number"))
                    .CertificateType = Convert.ToString(objRow("Certificate_Type")).Trim
                    .CopiesNumeric = Convert.ToInt32(objRow("Copies_Numeric"))
                    If IsDBNull(objRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objRow("Task_ID")).Trim
                    If IsDBNull(objRow("Time_Stamp")) Then
                        .TimeStamp = MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(objRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Call Me.Add(objCertificateDetailsObject)
            Next
            dsCertificateDetails = Nothing
        Catch objException
            Throw objException
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clears every entry before loading, so afterwards the instance reflects only the new
        ' arguments.
        Call Dictionary.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub
End Class
