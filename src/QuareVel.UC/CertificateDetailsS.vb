' Holds CertificateDetails objects in a plain generic List for one job, CR number and user, filled
' from the first table that CertificateDetailsDC.LoadRecords returns. Construction and Refresh
' both go through Load, which copies each row into a new object with trimmed text and defaults for
' a null indicator and time stamp. GetItem and FindCore look items up by the composite key of job
' number, CR number, user ID and sequence number, lowercased on both sides. Unlike the BindingList
' variant, adding and clearing here raise no change notifications.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Collections.Generic
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities.CalnoRixConstant


Public Class CertificateDetailsS
    Inherits List(Of CertificateDetails)

    ''' <summary>
    ''' Gives an empty list; items can be added directly or through Refresh.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  Optional ByVal blnLoad As Boolean = True)
        ' With blnLoad False the list stays empty and the data layer is not called.
        If blnLoad Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    Private Sub Load(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String)

        Dim objRow As DataRow
        Dim dsCertificateDetails As DataSet
        Dim objCertificateDetails As ICertificateDetails
        Dim objCertificateDetailsObject As CertificateDetails
        Dim strKey As String
        Dim objException As Exception

        Try
            objCertificateDetails = New DC.CertificateDetailsDC
            dsCertificateDetails = objCertificateDetails.LoadRecords(strJobNumber, _
                        strCRNumber, strUserID)
            objCertificateDetails = Nothing

            ' Each row yields one item, in row order. A DBNull text column becomes an empty
            ' string, while a DBNull in Sequence_Number or Copies_Numeric makes Convert.ToInt32
            ' throw and leaves the earlier rows in the list.
            For Each objRow In dsCertificateDetails.Tables(0).Rows
                ' Found record so set values
                strKey = Convert.ToString(objRow("Job_Number")).Trim & _
                    Convert.ToString(objRow("CR_Number")).Trim & _
                    Convert.ToString(objRow("User_ID")).Trim & _
                    Convert.ToInt32(objRow("Sequence_Number")).ToString
                ' A row with "J1", "C2", "U3" and 4 gives the key "J1C2U34".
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
                    ' A null Complete_Indicator reads as False, and a null Time_Stamp below
                    ' becomes MinDate.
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
                Me.Add(objCertificateDetailsObject)
            Next
            dsCertificateDetails = Nothing
        Catch objException
            Throw objException
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)
        ' Empties the list first, so after a successful Refresh it holds only rows for the new
        ' arguments. A failure in Load leaves it holding whatever was added before the error.
        Call Me.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Declared without Overrides because List(Of T) has no such member, so this is an ordinary
    ''' protected property that returns True.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose lowercased composite key equals the lowercased
    ''' CStr(key), or -1 when none does; prop is not used.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim intIndex As Integer
        Dim objException As Exception

        Try
            For intIndex = 0 To Me.Count - 1
                If Me.Item(intIndex).JobNumber.ToLower() & _
                    Me.Item(intIndex).CRNumber.ToLower & _
                    Me.Item(intIndex).UserID.ToLower & _
                    Me.Item(intIndex).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then

                    Return intIndex
                End If
            Next
            Return -1
        Catch objException
            Throw objException
        End Try
    End Function

    ''' <summary>
    ''' Returns a new object copied from the first match, or a fresh empty CertificateDetails when
    ''' none matches. The result is never Nothing and never the stored instance.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CertificateDetails
        Dim objItem As CertificateDetails = New CertificateDetails
        Dim objTemp As CertificateDetails
        Dim objException As Exception

        Try
            For Each objTemp In Me
                ' List(Of T) can hold Nothing entries, so these are skipped here instead of being
                ' dereferenced.
                If objTemp IsNot Nothing Then
                    If objTemp.JobNumber.ToLower & _
                       objTemp.CRNumber.ToLower & _
                       objTemp.UserID.ToLower & _
                       objTemp.SequenceNumber.ToString = CStr(key).ToLower Then

                        objItem.JobNumber = objTemp.JobNumber.Trim
                        objItem.CRNumber = objTemp.CRNumber.Trim
                        objItem.UserID = objTemp.UserID.Trim
                        objItem.SequenceNumber = objTemp.SequenceNumber
                        objItem.CertificateType = objTemp.CertificateType
                        objItem.CopiesNumeric = objTemp.CopiesNumeric
                        objItem.CompleteIndicator = objTemp.CompleteIndicator
                        objItem.TaskID = objTemp.TaskID
                        objItem.TimeStamp = objTemp.TimeStamp
                        Exit For
                    End If
                End If
            Next
            Return objItem
        Catch objException
            Throw objException
        End Try
    End Function
End Class
